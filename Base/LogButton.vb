''' <summary>
''' One button, "Log", that opens the program's log file.
''' </summary>
Public Class LogButton
    Inherits UserControl

    Private WithEvents btnLog As New Button With {.Text = "Log", .Dock = DockStyle.Fill}

    Public Sub New()
        Controls.Add(btnLog)
    End Sub

    Private Sub btnLog_Click(sender As Object, e As EventArgs) Handles btnLog.Click
        If File.Exists(clsLogToFile.LogFile) Then
            Process.Start(clsLogToFile.LogFile)
        Else
            MsgBox("There is no log yet.")
        End If
    End Sub

End Class
