Option Strict Off

''' <summary>
''' Reads drawings through AutoCAD's ActiveX objects and its ObjectDBX document, late bound, so
''' that the program needs no reference to AutoCAD's types. Each reader adds rows, with the given
''' FileID, to a DataTable made by clsSQLite_Local.InitializeDataSets.
''' </summary>
Public Class clsObjectDBXLateBind

    Private m_sText As String
    Private m_oAcadApp As Object
    Private m_oDBXDoc As Object

    Public Sub New(ByVal sText As String)
        m_sText = sText
    End Sub

    Public Function IsProcessRunning(ByVal sName As String) As Integer
        Return Process.GetProcessesByName(sName).Length
    End Function

    ''' <summary>
    ''' AutoCAD's release number for a year, as its ProgIDs name it.
    ''' </summary>
    Private Function Release(ByVal iYear As Integer) As Integer
        Select Case iYear
            Case Is <= 2014 : Return 19
            Case Is <= 2016 : Return 20
            Case 2017 : Return 21
            Case 2018 : Return 22
            Case Is <= 2020 : Return 23
            Case Is <= 2024 : Return 24
            Case Else : Return 25
        End Select
    End Function

    Public Function CreateAutoCAD(ByVal iYear As Integer, ByVal bVisible As Boolean) As Boolean
        Try
            m_oAcadApp = CreateObject("AutoCAD.Application." & Release(iYear))
            m_oAcadApp.Visible = bVisible
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GetObjectDBX(ByVal iYear As Integer) As Boolean
        Try
            m_oDBXDoc = m_oAcadApp.GetInterfaceObject("ObjectDBX.AxDbDocument." & Release(iYear))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' False when the drawing can't be opened.
    ''' </summary>
    Public Function OpenDoc(ByVal sFileName As String) As Boolean
        Try
            m_oDBXDoc.Open(sFileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub AddRow(ByVal dt As DataTable, ByVal iFileID As Integer, ByVal sColumn As String, ByVal sValue As String)
        Dim dr As DataRow = dt.NewRow
        dr("FileID") = iFileID
        dr(sColumn) = sValue
        dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' The blocks that are neither layouts, nor xrefs, nor anonymous "*" blocks.
    ''' </summary>
    Public Function GetBlockDefinitions(ByVal dt As DataTable, ByVal iFileID As Integer) As Boolean
        Try
            For Each oBlock As Object In m_oDBXDoc.Blocks
                If Not oBlock.IsLayout And Not oBlock.IsXRef And Not oBlock.Name.StartsWith("*") Then AddRow(dt, iFileID, "Name", oBlock.Name)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The block references in model and paper space, xref attachments included.
    ''' </summary>
    Public Function GetBlockReferencesAndXrefsDBX(ByVal dt As DataTable, ByVal iFileID As Integer) As Boolean
        Try
            For Each oSpace As Object In {m_oDBXDoc.ModelSpace, m_oDBXDoc.PaperSpace}
                For Each oEntity As Object In oSpace
                    If oEntity.ObjectName = "AcDbBlockReference" Then AddRow(dt, iFileID, "EffectiveName", oEntity.EffectiveName)
                Next
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Every text and mtext, in the column after where it stands: model space, paper space or a
    ''' block that is neither a layout nor an xref.
    ''' </summary>
    Public Function GetTextItems(ByVal dt As DataTable, ByVal iFileID As Integer) As Boolean
        Try
            Dim oModelSpace As Object = m_oDBXDoc.ModelSpace
            Dim oPaperSpace As Object = m_oDBXDoc.PaperSpace
            For Each oBlock As Object In m_oDBXDoc.Blocks
                Dim sColumn As String = "TextInBlocks"
                If oBlock Is oModelSpace Then
                    sColumn = "TextInModelSpace"
                ElseIf oBlock Is oPaperSpace Then
                    sColumn = "TextInPaperSpace"
                ElseIf oBlock.IsLayout Or oBlock.IsXRef Then
                    Continue For
                End If
                For Each oEntity As Object In oBlock
                    If oEntity.ObjectName = "AcDbText" Or oEntity.ObjectName = "AcDbMText" Then AddRow(dt, iFileID, sColumn, oEntity.TextString)
                Next
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Get_Layers(ByVal dt As DataTable, ByVal iFileID As Integer) As Boolean
        Try
            For Each oLayer As Object In m_oDBXDoc.Layers
                AddRow(dt, iFileID, "Name", oLayer.Name)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub CloseActiveDocument(ByVal bSave As Boolean, ByVal sName As String)
        Try
            m_oAcadApp.ActiveDocument.Close(bSave, sName)
        Catch ex As Exception
            ' No AutoCAD, or no document open in it.
        End Try
    End Sub

    ''' <summary>
    ''' Quits AutoCAD and lets both objects go.
    ''' </summary>
    Public Sub CloseAutoCAD()
        Try
            m_oAcadApp.Quit()
        Catch ex As Exception
            ' AutoCAD was not started or has already gone.
        End Try
        m_oDBXDoc = Nothing
        m_oAcadApp = Nothing
    End Sub

End Class
