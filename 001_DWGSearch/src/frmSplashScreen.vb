''' <summary>
''' Shows the program's name and version and closes itself after about two seconds.
''' </summary>
Public Class frmSplashScreen
    Inherits Form

    Private tmrClose As Threading.Timer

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
    End Sub

    ''' <summary>
    ''' The timer ticks on a pool thread and ends the dialog on the form's own thread. It sets
    ''' DialogResult rather than calling Close, which a form disabled by another window's modal
    ''' message box would ignore.
    ''' </summary>
    Private Sub frmSplashScreen_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        tmrClose = New Threading.Timer(Sub() BeginInvoke(New MethodInvoker(Sub() DialogResult = DialogResult.OK)), Nothing, 2000, Threading.Timeout.Infinite)
    End Sub

End Class
