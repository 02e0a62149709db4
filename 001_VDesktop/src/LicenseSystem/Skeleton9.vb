' SKELETON (issue 9): shapes only.
Namespace LicenseSystem
    Public Class ServiceInfo
        Public Shared Function GetPathOfService(name As String, folderOnly As Boolean) As String
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace
