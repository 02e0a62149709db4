Imports System.IO
Imports AppGlobals
Imports VDesktop

''' <summary>
''' A class fixture, so xUnit creates one shown main window that every test in FrmMainTests shares.
''' Disposing closes any player windows first, then the main window.
''' </summary>
Public Class MainWindowFixture
    Implements IDisposable

    ''' <summary>
    ''' ShowMain runs when the fixture is created, before the first test.
    ''' </summary>
    Public ReadOnly Main As frmmain = ShowMain()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the list because closing a form removes it from OpenForms while the loop
        ' runs.
        For Each player In Application.OpenForms.OfType(Of MediaDesktop).ToList()
            player.Close()
        Next
        Main.Dispose()
    End Sub
End Class

' What frmmain does, through the events its constructor joins. Files go into the program folder,
' Application.StartupPath, and are removed again.
Public Class FrmMainTests
    Implements IClassFixture(Of MainWindowFixture)
    Private ReadOnly Main As frmmain
    ''' <summary>
    ''' Test files go into the program folder because that is the folder the playlist lists.
    ''' </summary>
    Private ReadOnly Folder As String = Application.StartupPath

    Public Sub New(fixture As MainWindowFixture)
        Main = fixture.Main
    End Sub

    ''' <summary>
    ''' Waits for the thumbnail thread so the list is complete. Returns each item as name plus
    ''' extension, such as "fm_one.mp4".
    ''' </summary>
    Private Function Listed() As String()
        WaitThumbnails(Main)
        Return Main.ListBox1.Items.Cast(Of VideoItem).Select(Function(v) v.Name & "." & v.typefile).ToArray()
    End Function

    ''' <summary>
    ''' Creates empty files and deletes them in Finally, so a failed assertion does not leave files
    ''' that would show up in later lists.
    ''' </summary>
    Private Sub WithFiles(names As String(), test As Action)
        For Each name In names
            File.WriteAllText(Path.Combine(Folder, name), "")
        Next
        Try
            test()
        Finally
            For Each name In names
                File.Delete(Path.Combine(Folder, name))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub PlaylistButtonListsTheVideosOfTheProgramFolder()
        ' Two videos sit beside a text file and a .part file whose name also contains ".mp4". Only
        ' the two videos may be listed.
        WithFiles({"fm_one.mp4", "fm_two.wmv", "fm_note.txt", "fm_clip.mp4.part"},
            Sub()
                CallHidden(Main.btnPlaylist, "OnClick", EventArgs.Empty)
                Dim names = Listed()
                Assert.Contains("fm_one.mp4", names)
                Assert.Contains("fm_two.wmv", names)
                Assert.DoesNotContain(names, Function(n) n.StartsWith("fm_note") OrElse n.StartsWith("fm_clip"))
            End Sub)
    End Sub

    <Fact>
    Public Sub DroppedVideosAreCopiedAndListedOnce()
        ' The dropped files come from a temp folder, so a copy into the program folder can be told
        ' apart from the source.
        Dim source = Path.Combine(Path.GetTempPath(), "fm_drop")
        Directory.CreateDirectory(source)
        Dim dropped = {"fm_new.wmv", "fm_seen.mp4", "fm_readme.txt"}.Select(Function(n) Path.Combine(source, n)).ToArray()
        For Each file In dropped
            IO.File.WriteAllText(file, "dropped")
        Next
        WithFiles({"fm_seen.mp4"},
            Sub()
                CallHidden(Main.btnPlaylist, "OnClick", EventArgs.Empty)
                ' The count before the drop shows that exactly one item is added. fm_seen.mp4 is
                ' already listed and the text file is not a video.
                Dim before = Listed().Length
                Dim data As New DataObject(DataFormats.FileDrop, dropped)
                CallHidden(Main.ListBox1, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                Dim names = Listed()
                Assert.Equal(before + 1, names.Length)
                Assert.Contains("fm_new.wmv", names)
                Assert.Equal("dropped", File.ReadAllText(Path.Combine(Folder, "fm_new.wmv")))
                ' The file that already existed keeps its empty content, so a dropped file with
                ' the same name does not overwrite it.
                Assert.Equal("", File.ReadAllText(Path.Combine(Folder, "fm_seen.mp4")))
                Assert.False(File.Exists(Path.Combine(Folder, "fm_readme.txt")))
            End Sub)
        ' fm_new.wmv was created by the drop, not by WithFiles, so it and the source folder are
        ' removed here.
        File.Delete(Path.Combine(Folder, "fm_new.wmv"))
        Directory.Delete(source, True)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheFileAndKeepsASelection()
        WithFiles({"fm_zz1.mp4", "fm_zz2.mp4"},
            Sub()
                CallHidden(Main.btnPlaylist, "OnClick", EventArgs.Empty)
                Dim names = Listed()
                ' Selects the last item, so deleting it shows where the selection goes when the
                ' end of the list shrinks.
                Main.ListBox1.SelectedIndex = names.Length - 1
                Global.My.MySettings.Default.IndexItemSelected = -1
                ' The first context-menu item is the delete command.
                Main.ListBox1.ContextMenu.MenuItems(0).PerformClick()
                Dim left = Listed()
                Assert.False(File.Exists(Path.Combine(Folder, names.Last())))
                Assert.Equal(names.Take(names.Length - 1), left)
                ' The selection moves to the new last item. For example, deleting index 4 of 5
                ' leaves index 3 selected.
                Assert.Equal(left.Length - 1, Main.ListBox1.SelectedIndex)
                ' The Del key deletes too; other keys delete nothing.
                Dim other = left.Single(Function(n) n.StartsWith("fm_zz"))
                Main.ListBox1.SelectedIndex = Array.IndexOf(left, other)
                CallHidden(Main.ListBox1, "OnKeyDown", New KeyEventArgs(Keys.A))
                Assert.Equal(left, Listed())
                CallHidden(Main.ListBox1, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                Assert.False(File.Exists(Path.Combine(Folder, other)))
                Assert.Equal(left.Where(Function(n) n <> other), Listed())
            End Sub)
    End Sub

    <Fact>
    Public Sub NumberBoxesTakeDigitsAndIdleSecondsAreAtLeastSix()
        ' Both boxes get a digit, Backspace and a letter. Only the letter is marked Handled, which
        ' stops it from being typed.
        For Each box In {Main.TextBox1, Main.txtBitratevideo}
            For Each key In {"7"c, ChrW(8), "a"c}
                Dim press As New KeyPressEventArgs(key)
                CallHidden(box, "OnKeyPress", press)
                Assert.Equal(key = "a"c, press.Handled)
            Next
        Next
        ' Setting the text updates IdleSeconds at once, even below six. Leaving the box with the
        ' mouse raises the value to 6, as the test checks below.
        Main.TextBox1.Text = "3"
        Assert.Equal(3, AppState.IdleSeconds)
        CallHidden(Main.TextBox1, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal("6", Main.TextBox1.Text)
        Assert.Equal(6, AppState.IdleSeconds)
    End Sub

    <Fact>
    Public Sub SlideshowChoiceGivesItsSeconds()
        ' Indices 0 to 4 of the combo box map to these seconds. The setting stores the index, not
        ' the seconds.
        Dim seconds = {30, 45, 60, 90, 120}
        For index = 0 To 4
            Main.cbotimeplayshow.SelectedIndex = index
            Assert.Equal(seconds(index), AppState.SlideshowSeconds)
            Assert.Equal(index, Global.My.MySettings.Default.timeslideshow)
        Next
    End Sub

    <Fact>
    Public Sub HideDocksToTheTrayAndTheLayoutToggleRestoresTheSavedSizes()
        ' Hiding starts the player's worker, which reports to the UI thread's context, as in the program.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' Saves the sizes so the last layout click can be checked to restore them exactly.
        Dim size = Main.Size, listHeight = Main.ListBox1.Height, barTop = Main.PTrackBar.Top
        ' Hiding leaves the window invisible, docked at the full working-area height and only as
        ' wide as the playlist group.
        CallHidden(Main.lblminimum, "OnClick", EventArgs.Empty)
        Assert.False(Main.Visible)
        Assert.Equal(Screen.PrimaryScreen.WorkingArea.Height, Main.Height)
        Assert.Equal(Main.GroupPlayList.Width, Main.Width)
        ' A left click on the tray icon shows the window again.
        CallHidden(Main, "HandleTrayClick", Main.NotifyIcon, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.True(Main.Visible)
        ' After the tray click the window is docked. The first click undocks it and the second
        ' docks it again. The third click below returns the saved size, list height and track-bar
        ' position.
        For Each docked In {False, True}
            CallHidden(Main.lblMaximum, "OnClick", EventArgs.Empty)
            Assert.Equal(docked, Main.Height = Screen.PrimaryScreen.WorkingArea.Height)
        Next
        CallHidden(Main.lblMaximum, "OnClick", EventArgs.Empty)
        Assert.Equal(size, Main.Size)
        Assert.Equal(listHeight, Main.ListBox1.Height)
        Assert.Equal(barTop, Main.PTrackBar.Top)
    End Sub

    <Fact>
    Public Sub DraggingTheSkinMovesTheWindow()
        Dim start = Main.Location
        ' Pressing at 10,10 and moving to 40,30 moves the window by 30,20.
        CallHidden(Main.FormSkin1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        CallHidden(Main.FormSkin1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 40, 30, 0))
        CallHidden(Main.FormSkin1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0))
        Assert.Equal(New Point(start.X + 30, start.Y + 20), Main.Location)
        ' A move with no button pressed does not move the window, so dragging ends at mouse-up.
        CallHidden(Main.FormSkin1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 90, 90, 0))
        Assert.Equal(New Point(start.X + 30, start.Y + 20), Main.Location)
    End Sub

    <Fact>
    Public Sub WindowFadesWhenTheMouseLeavesAndComesBack()
        ' Reads the private fade object so its opacity can be checked directly.
        Dim fade = CType(GetType(frmmain).GetField("_windowOpacity", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Main), OpacityEffects.WindowOpacity)
        For Each inside In {False, True}
            ' The inside point is 20,20 in client coordinates. The outside point is 5 pixels above
            ' and left of the window.
            Cursor.Position = If(inside, Main.PointToScreen(New Point(20, 20)), New Point(Main.Left - 5, Main.Top - 5))
            CallHidden(Main, "OnMouseHoverTick", Main.tmrdetectposmouse, EventArgs.Empty)
            ' The timer tick sets an opacity of 100 when the cursor is outside and 255 when it is
            ' back inside.
            Assert.Equal(If(inside, 255, 100), CInt(fade.GetOpacity()))
        Next
    End Sub

    <Fact>
    Public Sub RunAtStartBoxWritesTheRunValue()
        ' Opens the Run key read-only, only to check what the checkbox wrote.
        Dim run = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Main.lblhighpriority.Text = "       Set high priority"
        For Each turnedOn In {Not Main.chkRun.Checked, Main.chkRun.Checked}
            CallHidden(Main.chkRun, "OnClick", EventArgs.Empty)
            ' When on, the value is the program path followed by " autostart". When off, the value
            ' is gone and GetValue returns Nothing. The high-priority label is enabled only while
            ' run-at-start is on.
            Assert.Equal(If(turnedOn, Application.ExecutablePath & " autostart", Nothing), run.GetValue("VDesktop"))
            Assert.Equal(turnedOn, Main.lblhighpriority.Enabled)
        Next
    End Sub

    <Fact>
    Public Sub AMissingLibraryIsLoadedFromTheEmbeddedResources()
        Dim loader = frmmain.EmbeddedAssemblyLoader.Instance
        Dim library = loader.OnAssemblyResolve(Nothing, New ResolveEventArgs("TagLibSharp, Version=9.9.9.9"))
        Assert.Equal("TagLibSharp", library.GetName().Name)
        Assert.Null(loader.OnAssemblyResolve(Nothing, New ResolveEventArgs("NotEmbedded")))
    End Sub
End Class

' The start in another language needs a main window of its own, loaded with the saved settings.
Public Class StartTests
    ''' <summary>
    ''' Saves the settings before creating a new main window and restores them in Finally, so other
    ''' tests start in English with the defaults.
    ''' </summary>
    <Fact>
    Public Sub StartShowsTheSavedLanguageAndSettings()
        Dim settings = Global.My.MySettings.Default
        settings.language = "vi"
        settings.AutoHideIcon = True
        settings.SecondIdleSystem = 42
        settings.Save()
        Try
            Using started = ShowMain()
                Assert.Equal("Thêm mới", started.btnAddNew.Text)
                ' Index 1 of the language box is the Vietnamese choice.
                Assert.Equal(1, started.cbolanguage.SelectedIndex)
                Assert.True(started.chkautohide.Checked)
                Assert.Equal("42", started.TextBox1.Text)
                ' The tray text is the program name followed by the version.
                Assert.Equal("VDesktop 1.0.0", started.NotifyIcon.Text)
            End Using
        Finally
            settings.language = "en"
            settings.AutoHideIcon = False
            settings.SecondIdleSystem = 30
            settings.Save()
        End Try
    End Sub

End Class
