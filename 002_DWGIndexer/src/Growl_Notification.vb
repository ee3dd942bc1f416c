Namespace Growl_Notification

    ''' <summary>
    ''' Its only member is Warning, whose name becomes the notice's title when no title is given.
    ''' </summary>
    Public Enum typeOfNotification_enum
        Warning
    End Enum

    ''' <summary>
    ''' A small notice in the lower right of the screen that does not block the program. It closes
    ''' itself after a few seconds unless sticky, or when clicked.
    ''' </summary>
    Public Class clsGrowl_Notification

        ''' <summary>
        ''' Each call builds and shows a new window and returns at once, so several notices can be
        ''' open and stacked on the same spot.
        ''' </summary>
        Public Sub ShowMessageBox(ByVal eType As typeOfNotification_enum, ByVal sMessage As String, ByVal oImage As Image, ByVal bSticky As Boolean, ByVal oOwner As IWin32Window, ByVal sTitle As String)
            ' An empty sTitle falls back to the enum name, e.g. "Warning".
            Dim frmNotice As New Form With {.Text = If(sTitle = "", eType.ToString, sTitle), .FormBorderStyle = FormBorderStyle.FixedToolWindow, _
                                            .ShowInTaskbar = False, .TopMost = True, .StartPosition = FormStartPosition.Manual, .Size = New Size(340, 130)}
            Dim lblMessage As New Label With {.Text = sMessage, .Dock = DockStyle.Fill, .Padding = New Padding(6)}
            frmNotice.Controls.Add(lblMessage)
            ' The picture is added after the Fill label, so it docks first and takes the left
            ' strip while the label fills what is left.
            If oImage IsNot Nothing Then frmNotice.Controls.Add(New PictureBox With {.Image = oImage, .Dock = DockStyle.Left, .SizeMode = PictureBoxSizeMode.AutoSize})
            Dim rArea As Rectangle = Screen.PrimaryScreen.WorkingArea
            ' With a working area whose right edge is 1920 and bottom is 1040, a 340×130 notice
            ' lands at (1570, 900), 10 pixels from both edges.
            frmNotice.Location = New Point(rArea.Right - frmNotice.Width - 10, rArea.Bottom - frmNotice.Height - 10)
            ' Only a click on the label closes the notice.
            AddHandler lblMessage.Click, Sub() frmNotice.Close()
            If Not bSticky Then
                Dim tmrClose As New Timer With {.Interval = 5000}
                AddHandler tmrClose.Tick, Sub()
                                              ' The timer is disposed inside its own first tick,
                                              ' so the notice is closed once and the timer does
                                              ' not stay alive.
                                              tmrClose.Dispose()
                                              frmNotice.Close()
                                          End Sub
                tmrClose.Start()
            End If
            ' Show is modeless; an owner keeps the notice above that window.
            If oOwner Is Nothing Then frmNotice.Show() Else frmNotice.Show(oOwner)
        End Sub

    End Class

End Namespace
