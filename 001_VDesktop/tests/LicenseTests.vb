''' <summary>
''' Tests the licence check through the program's own start-up routine. CheckLicense stores a
''' licence text in AppState.cvlv9VdNDl, sets tMPv3IUVej, runs EmbeddedAssemblyLoader.CheckLicense
''' and reads the flag back. The tests also cover the CRC32 checksum, how the computer ID is
''' derived, Parse's refusal of malformed texts, and forged signatures being rejected, both by the
''' check and by the enter-key form. Settings.IDComputer is shared state, so tests that change it
''' restore and save it in Finally.
''' </summary>
Public Class LicenseTests
    ''' <summary>
    ''' The default settings instance is the one that CheckLicense reads and writes.
    ''' </summary>
    Private Shared ReadOnly Settings As Global.My.MySettings = Global.My.MySettings.Default

    ' A key in the licence's form (ID, dash, 256-byte signature) whose signature is made up.
    Private Shared Function ForgedKey(id As String) As String
        Dim signature(255) As Byte
        ' A fixed seed gives the same made-up signature bytes on every run, so failures repeat.
        Dim rnd As New Random(6)
        rnd.NextBytes(signature)
        Return id & "-" & Convert.ToBase64String(signature)
    End Function

    ' Runs the program's own start-up check on the given licence text and returns the licensed flag.
    Private Shared Function CheckLicense(text As String) As Boolean
        AppGlobals.AppState.cvlv9VdNDl = text
        ' The flag is set True first, so a False result shows that the check itself cleared it.
        AppGlobals.AppState.tMPv3IUVej = True
        VDesktop.frmmain.EmbeddedAssemblyLoader.Instance.CheckLicense()
        Return AppGlobals.AppState.tMPv3IUVej
    End Function

    <Fact>
    Public Sub Crc32IsTheStandardChecksum()
        ' The ASCII string "123456789" is the usual check input for CRC-32.
        Assert.Equal(3421780262UI, VDesktop.Crc32.ComputeChecksum(System.Text.Encoding.ASCII.GetBytes("123456789")))
    End Sub

    <Fact>
    Public Sub ComputerIdIsDerivedStableAndShort()
        Dim saved As String = Settings.IDComputer
        Try
            ' An empty ID makes the check derive one.
            Settings.IDComputer = ""
            CheckLicense("freeware")
            Dim first As String = Settings.IDComputer
            ' An 11-digit ID is replaced by the same derived value, so the derived ID is stable
            ' and at most ten digits.
            Settings.IDComputer = "12345678901"
            CheckLicense("freeware")
            Assert.Matches("^\d{1,10}$", first)
            Assert.Equal(first, Settings.IDComputer)
        Finally
            Settings.IDComputer = saved
            Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub UnsignedTextsLeaveTheProgramUnlicensed()
        CheckLicense("freeware")
        Dim id As String = Settings.IDComputer
        ' The cases are text with no dash, an empty text, a signature that is not Base64, and a
        ' signature of 10 bytes rather than 256. Each throws FormatException from Parse and leaves
        ' the program unlicensed.
        For Each text As String In {"freeware", "", id & "-not a signature", id & "-" & Convert.ToBase64String(New Byte(9) {})}
            Assert.Throws(Of FormatException)(Function() LicenseSystem.License.Parse(text, id))
            Assert.False(CheckLicense(text), text)
        Next
        ' A well-formed key with a made-up signature parses, but IsValid is False.
        Assert.False(LicenseSystem.License.Parse(ForgedKey(id), id).IsValid)
        Assert.False(CheckLicense(ForgedKey(id)))
    End Sub

    Private Shared Function LicenseFileText() As String
        ' The licence file sits in the program folder. Nothing is returned if it does not exist.
        Dim licenseFile As String = Application.StartupPath & "\license.lic"
        Return If(IO.File.Exists(licenseFile), IO.File.ReadAllText(licenseFile), Nothing)
    End Function

    <Fact>
    Public Sub EnterKeyFormRefusesAMadeUpKey()
        ' The text before the attempt shows that a refused key leaves the licence file unchanged.
        Dim before As String = LicenseFileText()
        CheckLicense("freeware")
        Using form As New VDesktop.frmenterkey()
            form.Show()
            form.txtKey.Text = ForgedKey(Settings.IDComputer)
            ' Closes the refusal message, which is shown modally.
            Dim open As Form() = Application.OpenForms.Cast(Of Form).ToArray()
            ' The timer ticks inside the modal message loop and closes the refusal message there.
            Dim closer As New Timer With {.Interval = 300, .Enabled = True}
            AddHandler closer.Tick, Sub()
                                        For Each message As Form In Application.OpenForms.Cast(Of Form).Except(open).ToList()
                                            message.Close()
                                        Next
                                    End Sub
            ' The click does not return until the refusal message has been closed by the timer.
            CallHidden(form.btnRegister, "OnClick", EventArgs.Empty)
            closer.Dispose()
            ' The form shows the same computer ID as the settings hold.
            Assert.Equal(Settings.IDComputer, form.txtComputerId.Text)
            Assert.False(AppGlobals.AppState.tMPv3IUVej)
            Assert.Equal(before, LicenseFileText())
        End Using
    End Sub
End Class
