Namespace LicenseSystem
    Public Class ServiceInfo
        ' The executable as the service manager records it (ImagePath, maybe quoted); its folder when
        ' folderOnly is True; "" when the service is not installed.
        Public Shared Function GetPathOfService(name As String, folderOnly As Boolean) As String
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\" & name)
                If key Is Nothing Then Return ""
                Dim imagePath As String = Environment.ExpandEnvironmentVariables(key.GetValue("ImagePath", "").ToString())
                If imagePath.StartsWith("""") Then imagePath = imagePath.Substring(1).Split(""""c)(0)
                If folderOnly Then Return IO.Path.GetDirectoryName(imagePath)
                Return imagePath
            End Using
        End Function
    End Class
End Namespace
