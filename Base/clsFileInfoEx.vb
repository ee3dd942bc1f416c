''' <summary>
''' Holds one FileInfo, made once from a path, and hands back that same instance.
''' </summary>
Public Class clsFileInfoEx

    Private m_cFileInfo As FileInfo

    Public Sub New(ByVal sPath As String)
        m_cFileInfo = New FileInfo(sPath)
    End Sub

    Public ReadOnly Property FileInfo() As FileInfo
        Get
            Return m_cFileInfo
        End Get
    End Property

End Class
