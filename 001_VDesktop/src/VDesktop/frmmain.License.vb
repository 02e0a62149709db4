' Checks the stored license against this machine and records the result in shared application
' state. A machine ID is built from a fingerprint checksum, cached in settings, and then used to
' parse the license.
Option Explicit On

Imports AxWMPLib


Namespace VDesktop
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    Partial Friend NotInheritable Class EmbeddedAssemblyLoader

        Friend Sub CheckLicense()
            Dim newId As String = Nothing
            Try
                ' An empty ID or one longer than ten characters is rebuilt and saved; otherwise
                ' the cached ID is reused.
                If My.Settings.IDComputer.Length = 0 Or My.Settings.IDComputer.Length > 10 Then
                    newId = CStr(Crc32.ComputeChecksum(System.Text.Encoding.UTF8.GetBytes(LicenseSystem.FingerPrint.Value())))
                    My.Settings.IDComputer = newId
                    My.Settings.Save()
                End If
                If LicenseSystem.License.Parse(AppGlobals.AppState.cvlv9VdNDl, My.Settings.IDComputer).IsValid Then
                    AppGlobals.AppState.tMPv3IUVej = True
                Else
                    AppGlobals.AppState.tMPv3IUVej = False
                End If
            Catch ex As FormatException
                ' A badly formatted license counts as unlicensed; other exception types still
                ' propagate.
                AppGlobals.AppState.tMPv3IUVej = False
            End Try
        End Sub

    End Class

End Class
End Namespace
