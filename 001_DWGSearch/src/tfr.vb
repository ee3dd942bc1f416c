''' <summary>
''' Tells that the copy is not registered, with the trial's days left and searches made, and takes
''' a registration key to the licence server.
''' </summary>
Public Class tfr
    Inherits Form

    ''' <summary>
    ''' Filled in the constructor only after CitesteProba has run, so the days left and the search
    ''' count are read from the trial file when the window opens.
    ''' </summary>
    Private lblInfo As New Label With {.Location = New Point(12, 12), .Size = New Size(360, 60)}
    Private txtKey As New TextBox With {.Location = New Point(12, 80), .Size = New Size(360, 20)}
    Private WithEvents btnRegister As New Button With {.Text = "Register", .Location = New Point(216, 112), .Size = New Size(75, 23)}
    Private WithEvents btnClose As New Button With {.Text = "Close", .Location = New Point(297, 112), .Size = New Size(75, 23)}

    Public Sub New()
        Text = "DWGSearch - Registration"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(384, 147)
        ' Must run before the label text is built: lZileramase and lClickuri are module fields
        ' that only CitesteProba sets from the trial file.
        t.CitesteProba()
        lblInfo.Text = "This copy of DWGSearch is not registered." & Environment.NewLine & _
                       "Days left in the trial: " & t.lZileramase & Environment.NewLine & _
                       "Searches made: " & t.lClickuri & Environment.NewLine & "Registration key:"
        Controls.AddRange({lblInfo, txtKey, btnRegister, btnClose})
        ' Enter presses Register and Escape presses Close.
        AcceptButton = btnRegister
        CancelButton = btnClose
    End Sub

    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        ' The key is trimmed here, and Inregistreaza saves it to the key file only when the
        ' licence server accepts it.
        If t.Inregistreaza(txtKey.Text.Trim) Then
            MsgBox("Thank you for registering.")
            ' The window stays open after a refused key so that another key can be typed.
            Close()
        Else
            MsgBox("The key was not accepted.")
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
