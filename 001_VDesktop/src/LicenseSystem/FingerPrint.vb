Namespace LicenseSystem
    Public Class FingerPrint
        ''' <summary>
        ''' Text that names this machine and user from values that do not change between runs.
        ''' </summary>
        Public Shared Function Value() As String
            Return String.Join("|", Environment.MachineName, Environment.UserName, Environment.ProcessorCount,
                               Environment.OSVersion.VersionString, Environment.GetFolderPath(Environment.SpecialFolder.UserProfile))
        End Function
    End Class
End Namespace
