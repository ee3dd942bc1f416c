''' <summary>
''' One log file per program, in the user's application-data folder. Each call appends one dated
''' line with the title and both texts.
''' </summary>
Public Class clsLogToFile

    Public Enum Title
        ApplicationStarted
        ApplicationClosed
        Start
        Close
        All
    End Enum

    ''' <summary>
    ''' The log of the running program: ApplicationData\ProductName\ProductName.log
    ''' </summary>
    Public Shared ReadOnly Property LogFile() As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.ProductName, Application.ProductName & ".log")
        End Get
    End Property

    Public Shared Sub WriteToErrorLog(ByVal eTitle As Title, ByVal sText As String, ByVal sMore As String)
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(LogFile))
            File.AppendAllText(LogFile, clsUtil.Date_yyyy_MM_dd_HH_m_ss(Now) & vbTab & eTitle.ToString & vbTab & sText & vbTab & sMore & Environment.NewLine)
        Catch ex As Exception
            ' A log that cannot be written must not stop the program.
        End Try
    End Sub

End Class
