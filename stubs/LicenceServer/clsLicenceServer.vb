' STAND-IN for the maker's licence server, which can't be had here. Its one check refuses every
' key, so no copy is ever registered through it.
Public Class clsLicenceServer

    Public Shared Function CheckKey(ByVal sKey As String) As Boolean
        Return False
    End Function

End Class
