' STAND-IN for AutoCAD and its ObjectDBX document, which can't be had here. It holds only the
' members that DWGIndexer's clsObjectDBXLateBind calls, and Mono's CreateObject finds it by its
' ProgId when its DLL lies beside the program.
'
' A stand-in drawing is a text file, one item a line:
'   LAYER name         a layer
'   MODEL, PAPER       the items that follow stand in model space, or paper space (model at first)
'   TEXT string        a text
'   MTEXT string       a multiline text
'   INSERT name        a reference to the block name
'   XREF name          an external reference: an xref block of that name, attached where it stands
'   BLOCK name         a block definition: what follows up to END stands in it
'   END                ends the block definition
' Blank lines are skipped. A file that can't be read this way (a missing one, a real binary DWG, an
' unknown line) makes Open raise an error, as AutoCAD does.
Imports System.Runtime.InteropServices

<ProgId("AutoCAD.Application.20")>
Public Class AcadApplication

    Public Property Visible As Boolean

    Public ReadOnly Property ActiveDocument As New AcadDocument

    Public Function GetInterfaceObject(ByVal sProgId As String) As Object
        If sProgId <> "ObjectDBX.AxDbDocument.20" Then Throw New COMException("Problem in loading application " & sProgId)
        Return New AxDbDocument
    End Function

    Public Sub Quit()
    End Sub

End Class

Public Class AcadDocument

    Public Sub Close(ByVal bSaveChanges As Boolean, ByVal sFileName As String)
    End Sub

End Class

Public Class AxDbDocument

    Public ReadOnly Property Blocks As New List(Of AcadBlock)
    Public ReadOnly Property Layers As New List(Of AcadEntity)
    Public Property ModelSpace As AcadBlock
    Public Property PaperSpace As AcadBlock

    Public Sub Open(ByVal sFileName As String)
        Dim sLines() As String = File.ReadAllLines(sFileName)
        Blocks.Clear()
        Layers.Clear()
        ModelSpace = New AcadBlock With {.Name = "*Model_Space", .IsLayout = True}
        PaperSpace = New AcadBlock With {.Name = "*Paper_Space", .IsLayout = True}
        Blocks.AddRange({ModelSpace, PaperSpace})
        Dim oSpace As AcadBlock = ModelSpace
        Dim oOwner As AcadBlock = ModelSpace
        For Each sLine As String In sLines
            If sLine.Trim = "" Then Continue For
            Dim sParts() As String = sLine.Split({" "c}, 2)
            Dim sValue As String = If(sParts.Length > 1, sParts(1), "")
            Select Case sParts(0)
                Case "LAYER"
                    Layers.Add(New AcadEntity With {.ObjectName = "AcDbLayerTableRecord", .Name = sValue})
                Case "MODEL"
                    oSpace = ModelSpace
                    oOwner = oSpace
                Case "PAPER"
                    oSpace = PaperSpace
                    oOwner = oSpace
                Case "BLOCK"
                    oOwner = New AcadBlock With {.Name = sValue}
                    Blocks.Add(oOwner)
                Case "END"
                    oOwner = oSpace
                Case "TEXT"
                    oOwner.Add(New AcadEntity With {.ObjectName = "AcDbText", .TextString = sValue})
                Case "MTEXT"
                    oOwner.Add(New AcadEntity With {.ObjectName = "AcDbMText", .TextString = sValue})
                Case "INSERT"
                    oOwner.Add(New AcadEntity With {.ObjectName = "AcDbBlockReference", .Name = sValue, .EffectiveName = sValue})
                Case "XREF"
                    Blocks.Add(New AcadBlock With {.Name = sValue, .IsXRef = True})
                    oOwner.Add(New AcadEntity With {.ObjectName = "AcDbBlockReference", .Name = sValue, .EffectiveName = sValue})
                Case Else
                    Throw New COMException("Error opening " & sFileName & ": unknown line " & sLine)
            End Select
        Next
    End Sub

End Class

''' <summary>
''' A block, a layout's included: the entities that stand in it.
''' </summary>
Public Class AcadBlock
    Inherits List(Of AcadEntity)

    Public Property Name As String
    Public Property IsLayout As Boolean
    Public Property IsXRef As Boolean

End Class

''' <summary>
''' An entity or a layer; ObjectName tells which.
''' </summary>
Public Class AcadEntity

    Public Property ObjectName As String
    Public Property Name As String
    Public Property TextString As String
    Public Property EffectiveName As String

End Class
