Imports System.Net

''' <summary>
''' One button, "Help". Check reads the newest version from the address in the background and
''' the button reads "New version" when it is newer than the running program.
''' </summary>
Public Class HelpAndVersion
    Inherits UserControl

    Private WithEvents btnHelp As New Button With {.Text = "Help", .Dock = DockStyle.Fill}
    Private m_sAddress As String
    Private m_vNewVersion As Version

    Public Sub New()
        Controls.Add(btnHelp)
    End Sub

    ''' <summary>
    ''' The program is the assembly of the form that holds this control.
    ''' </summary>
    Private ReadOnly Property ProgramName() As Reflection.AssemblyName
        Get
            Return FindForm().GetType.Assembly.GetName
        End Get
    End Property

    Public Sub Check(ByVal sAddress As String)
        m_sAddress = sAddress
        Dim vCurrent As Version = ProgramName.Version
        If Not IsHandleCreated Then CreateHandle()
        Dim thCheck As New Threading.Thread(Sub()
                                                Try
                                                    Dim vNew As Version
                                                    Using wc As New WebClient
                                                        vNew = New Version(wc.DownloadString(sAddress & ".txt").Trim)
                                                    End Using
                                                    If vNew > vCurrent Then
                                                        BeginInvoke(Sub()
                                                                        m_vNewVersion = vNew
                                                                        btnHelp.Text = "New version"
                                                                    End Sub)
                                                    End If
                                                Catch ex As Exception
                                                    ' An address that can't be reached leaves the button as it was.
                                                End Try
                                            End Sub)
        thCheck.IsBackground = True
        thCheck.Start()
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Dim sText As String = ProgramName.Name & " version " & ProgramName.Version.ToString
        If m_vNewVersion Is Nothing Then
            MsgBox(sText)
        ElseIf MsgBox(sText & Environment.NewLine & "Version " & m_vNewVersion.ToString & " is available. Do you want to download it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                Process.Start(m_sAddress)
            Catch ex As Exception
                MsgBox(m_sAddress & Environment.NewLine & ex.Message)
            End Try
        End If
    End Sub

End Class
