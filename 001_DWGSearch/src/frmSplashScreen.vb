''' <summary>
''' Shows the program's name and version and closes itself after about two seconds.
''' </summary>
Public Class frmSplashScreen
    Inherits Form

    Private WithEvents tmrClose As New Timer With {.Interval = 2000}

    Public Sub New()
        Dim nameVersion As Reflection.AssemblyName = Me.GetType.Assembly.GetName
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        TopMost = True
        Size = New Size(360, 140)
        BackColor = Color.LightSkyBlue
        Controls.Add(New Label With {.Text = nameVersion.Name & Environment.NewLine & "Ver." & nameVersion.Version.Major & "." & nameVersion.Version.Minor, _
                                     .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, _
                                     .Font = New Font(Font.FontFamily, 16, FontStyle.Bold)})
        tmrClose.Start()
    End Sub

    ''' <summary>
    ''' Ends the dialog through DialogResult rather than Close, which a form that another window's
    ''' modal message box has disabled would ignore.
    ''' </summary>
    Private Sub tmrClose_Tick(sender As Object, e As EventArgs) Handles tmrClose.Tick
        tmrClose.Stop()
        DialogResult = DialogResult.OK
    End Sub

End Class
