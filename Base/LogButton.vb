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
        ' Checking first gives a plain message when nothing has been logged yet, instead of an
        ' error from Process.Start.
        If Not File.Exists(clsLogToFile.LogFile) Then
            MsgBox("There is no log yet.")
            Exit Sub
        End If
        Try
            ' Opens the file with whatever program the system associates with it; any failure
            ' shows the path and the reason.
            Process.Start(clsLogToFile.LogFile)
        Catch ex As Exception
            MsgBox(clsLogToFile.LogFile & Environment.NewLine & ex.Message)
        End Try
    End Sub

End Class
