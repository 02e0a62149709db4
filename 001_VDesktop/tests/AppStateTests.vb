''' <summary>
''' Tests how frmmain keeps and restores state, driving its private handlers and the protected On*
''' methods of its controls through CallHidden, which invokes them by reflection. The checkbox test
''' compares the saved settings with the static AppGlobals.AppState. The table tests write a
''' Hashtable to tblData.dat under DefaultDataPath\VDesktop through HandleShutdown and read it back
''' through LoadHashtable. The tests also check that both language tables fill the same keys and how
''' FormatPath shortens a path. The last test opens the About window from one button and closes it
''' from another. AppState is static, so each test sets or clears the parts it reads before acting.
''' </summary>
Public Class AppStateTests
    <Fact>
    Public Sub AutoHideCheckBoxIsSavedAndReadBack()
        Using f As New VDesktop.frmmain
            ' The first value is the opposite of the current check state and the second is the
            ' current one. The first click flips the box and the second flips it back, so the test
            ' leaves the setting as it found it.
            For Each value In {Not f.chkautohide.Checked, f.chkautohide.Checked}
                CallHidden(f.chkautohide, "OnClick", EventArgs.Empty)
                ' A new MySettings instance loads the stored values, so this passes only if the
                ' click saved the setting rather than just changing it in memory.
                Assert.Equal(value, New Global.My.MySettings().AutoHideIcon)
                Assert.Equal(value, AppGlobals.AppState.AutoHideIcon)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TableSavedAtShutdownIsReadBackByLoadHashtable()
        Dim file As String = IO.Path.Combine(AppGlobals.AppState.DefaultDataPath, "VDesktop", "tblData.dat")
        ' Removes any earlier file, so the value read back can only come from what HandleShutdown
        ' writes.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Using f As New VDesktop.frmmain
            AppGlobals.AppState.VideoPositions = New Hashtable From {{"clip", 42}}
            ' HandleShutdown is called with the form as sender, as an event handler would be.
            CallHidden(f, "HandleShutdown", f, EventArgs.Empty)
            ' The table is replaced by an empty one, so the 42 found afterwards must come from the
            ' file.
            AppGlobals.AppState.VideoPositions = New Hashtable
            f.LoadHashtable("tblData.dat", AppGlobals.AppState.VideoPositions)
            Assert.Equal(42, AppGlobals.AppState.VideoPositions("clip"))
        End Using
    End Sub

    <Fact>
    Public Sub CorruptTableFileIsDeletedAndTableEmptied()
        Dim folder As String = IO.Path.Combine(AppGlobals.AppState.DefaultDataPath, "VDesktop")
        IO.Directory.CreateDirectory(folder)
        ' The text is not a serialized table, so loading it fails.
        IO.File.WriteAllText(IO.Path.Combine(folder, "tblData.dat"), "not a table")
        Dim table As New Hashtable From {{"clip", 1}}
        Using f As New VDesktop.frmmain
            f.LoadHashtable("tblData.dat", table)
        End Using
        ' After a failed load, the table passed in is cleared, not left with its old entry, and
        ' the bad file is removed.
        Assert.Empty(table)
        Assert.False(IO.File.Exists(IO.Path.Combine(folder, "tblData.dat")))
    End Sub

    <Fact>
    Public Sub BothLanguagesFillTheSameKeys()
        Dim keys As New List(Of String())
        Using f As New VDesktop.frmmain
            For Each name In {"PopulateEnglishStrings", "PopulateVietnameseStrings"}
                ' Cleared before each language, so each key set comes only from that language's
                ' populate method.
                AppGlobals.AppState.Translations.Clear()
                CallHidden(f, name)
                ' Keys are sorted because Hashtable order is undefined. That lets the two arrays
                ' be compared element by element.
                keys.Add(AppGlobals.AppState.Translations.Keys.Cast(Of String).OrderBy(Function(k) k).ToArray())
            Next
        End Using
        ' Without this, two empty tables would also pass the equality check.
        Assert.NotEmpty(keys(0))
        Assert.Equal(keys(0), keys(1))
    End Sub

    <Fact>
    Public Sub FormatPathShortensOnlyALongPath()
        Assert.Equal("C:\VDesktop\Vdesktop.exe", AppGlobals.AppState.FormatPath("C:\VDesktop\Vdesktop.exe"))
        ' In this long path the folders from Users to Programs are replaced by "...". The drive
        ' and the last four folders with the file name are kept. The short path above is returned
        ' unchanged.
        Assert.Equal("C:\...\Video Tools\VDesktop\bin\Release\Vdesktop.exe",
                     AppGlobals.AppState.FormatPath("C:\Users\someone\AppData\Local\Programs\Video Tools\VDesktop\bin\Release\Vdesktop.exe"))
    End Sub

    <Fact>
    Public Sub AboutButtonOpensAboutAndSettingsPanelClosesIt()
        Using f As New VDesktop.frmmain
            f.GroupControlBox.Tag = f.GroupControlBox.Location
            CallHidden(f.btnabout, "OnClick", EventArgs.Empty)
            ' Single fails unless exactly one About window is open. Its owner must be the main
            ' form.
            Dim about As VDesktop.frmAbout = Application.OpenForms.OfType(Of VDesktop.frmAbout).Single()
            Assert.Same(f, about.Owner)
            ' The version label is built from the assembly version of the program.
            Assert.Equal("Version " & GetType(VDesktop.frmmain).Assembly.GetName().Version.ToString(), about.lblVersion.Text)
            Assert.NotEmpty(about.lblCopyright.Text)
            CallHidden(f.btnSetting, "OnClick", EventArgs.Empty)
            ' Clicking the settings button closes the About window that the About button opened.
            Assert.False(Application.OpenForms.OfType(Of VDesktop.frmAbout).Any)
        End Using
    End Sub
End Class
