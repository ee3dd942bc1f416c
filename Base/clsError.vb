''' <summary>
''' Logs an error and asks the user whether to close the program.
''' </summary>
Public Class clsError

    ''' <summary>
    ''' Returns True when the user answers Yes; the caller then ends the program.
    ''' </summary>
    Public Shared Function FormatErrorText(ByVal ex As Exception, ByVal sMore As String) As Boolean
        clsLogToFile.WriteToErrorLog(clsLogToFile.Title.All, ex.Message & " " & sMore, ex.StackTrace)
        Return MsgBox(ex.Message & Environment.NewLine & sMore & Environment.NewLine & ex.StackTrace & Environment.NewLine & Environment.NewLine & _
                      "Do you want to close the program?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, Application.ProductName) = MsgBoxResult.Yes
    End Function

End Class
