Imports Microsoft.Win32
Imports System.Reflection

Public Class ServiceInfoTests
    Private Const TestService As String = "vdesktopservice-test9vb"

    <Fact>
    Public Sub GetPathOfServiceGivesTheRecordedFolderOrPath()
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\" & TestService)
            key.SetValue("ImagePath", """/opt/V Desktop/vdesktopservice.exe""")
        End Using
        Try
            Assert.Equal("/opt/V Desktop", LicenseSystem.ServiceInfo.GetPathOfService(TestService, True))
            Assert.Equal("/opt/V Desktop/vdesktopservice.exe", LicenseSystem.ServiceInfo.GetPathOfService(TestService, False))
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("SYSTEM\CurrentControlSet\Services\" & TestService)
        End Try
        Assert.Equal("", LicenseSystem.ServiceInfo.GetPathOfService(TestService, True))
    End Sub

    ' Runs vdesktopservice.exe /i or /u twice through the label's handler, so the service list ends as it began.
    <Fact>
    Public Sub HighPriorityLabelInstallsAndRemovesTheServiceAndFollowsTheServiceList()
        Dim form As New VDesktop.frmmain()
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim isInstalled = Function() CBool(GetType(VDesktop.frmmain).GetMethod("IsServiceInstalled", flags).Invoke(form, Nothing))
        Try
            form.Show()
            ' The licence warning of Timer2 would open a modal box while the status note pumps messages.
            form.Timer2.Stop()
            Dim before As Boolean = isInstalled()
            Assert.Equal(before, form.lblhighpriority.Text.Contains("Remove"))
            For Each expected As Boolean In {Not before, before}
                GetType(VDesktop.frmmain).GetMethod("ToggleServiceInstall", flags).Invoke(form, {Nothing, EventArgs.Empty})
                Assert.Equal(expected, isInstalled())
                Assert.Equal(If(expected, "       Remove high priority", "       Set high priority"), form.lblhighpriority.Text)
            Next
        Finally
            form.Dispose()
        End Try
    End Sub
End Class
