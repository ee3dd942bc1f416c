Public Class clsUtil

    ''' <summary>
    ''' Waits iMilliseconds while the window keeps handling its messages.
    ''' </summary>
    Public Shared Sub ResponsiveSleep(ByVal iMilliseconds As Integer)
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do While sw.ElapsedMilliseconds < iMilliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Shared Function Date_yyyy_MM_dd_HH_m_ss(ByVal d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns sPath ending in sSeparator, or in "\" when sSeparator is empty.
    ''' </summary>
    Public Shared Function Path_FixTrailingSeparator(ByVal sPath As String, ByVal sSeparator As String) As String
        If sSeparator = "" Then sSeparator = "\"
        If sPath.EndsWith(sSeparator) Then Return sPath
        Return sPath & sSeparator
    End Function

End Class
