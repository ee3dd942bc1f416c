Imports System.Drawing.Drawing2D

Public Class clsGradients

    ''' <summary>
    ''' Paints ctl's background from c1 at the top to c2 at the bottom, again on every resize.
    ''' </summary>
    Public Shared Sub PaintControl(ByVal ctl As Control, ByVal c1 As Color, ByVal c2 As Color)
        AddHandler ctl.Paint, Sub(sender As Object, e As PaintEventArgs)
                                  Dim rect As Rectangle = ctl.ClientRectangle
                                  If rect.Width < 1 Or rect.Height < 1 Then Exit Sub
                                  Using brush As New LinearGradientBrush(rect, c1, c2, LinearGradientMode.Vertical)
                                      e.Graphics.FillRectangle(brush, rect)
                                  End Using
                              End Sub
        AddHandler ctl.Resize, Sub(sender As Object, e As EventArgs) ctl.Invalidate()
    End Sub

End Class
