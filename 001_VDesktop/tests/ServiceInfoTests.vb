Imports Microsoft.Win32

Public Class ServiceInfoTests
    ''' <summary>
    ''' An unusual service name, so creating and deleting its key touches no real service.
    ''' </summary>
    Private Const TestService As String = "vdesktopservice-test9vb"

    <Fact>
    Public Sub GetPathOfServiceGivesTheRecordedFolderOrPath()
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SYSTEM\CurrentControlSet\Services\" & TestService)
            ' The recorded path is quoted and contains a space.
            key.SetValue("ImagePath", """/opt/V Desktop/vdesktopservice.exe""")
        End Using
        Try
            ' True gives the folder and False gives the whole path, both without the quotes.
            Assert.Equal("/opt/V Desktop", LicenseSystem.ServiceInfo.GetPathOfService(TestService, True))
            Assert.Equal("/opt/V Desktop/vdesktopservice.exe", LicenseSystem.ServiceInfo.GetPathOfService(TestService, False))
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("SYSTEM\CurrentControlSet\Services\" & TestService)
        End Try
        ' Once the key is deleted, an empty string is returned.
        Assert.Equal("", LicenseSystem.ServiceInfo.GetPathOfService(TestService, True))
    End Sub

    ' The label starts as the designer sets it ("Set"), so the handler runs vdesktopservice.exe /i, then /u.
    <Fact>
    Public Sub HighPriorityLabelInstallsAndRemovesTheServiceAndFollowsTheServiceList()
        Using form As New VDesktop.frmmain()
            For Each expected As Boolean In {True, False}
                CallHidden(form.lblhighpriority, "OnClick", EventArgs.Empty)
                ' IsServiceInstalled is private and returns Object, so its result is converted
                ' with CBool.
                Assert.Equal(expected, CBool(CallHidden(form, "IsServiceInstalled")))
                ' The label text follows the install state: Remove after installing, Set after
                ' removing.
                Assert.Equal(If(expected, "       Remove high priority", "       Set high priority"), form.lblhighpriority.Text)
            Next
        End Using
    End Sub
End Class
