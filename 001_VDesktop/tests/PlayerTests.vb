Imports System.IO
Imports AppGlobals
Imports VDesktop

' What the player does, through frmmain and MediaDesktop. frmmain is shown (Mono lists only shown forms
' in OpenForms), so Load lists the test's files. Protected On* methods raise the controls' real
' events. The video files are not media: the stand-in reports duration 0.
Public Class PlayerFixture
    Implements IDisposable

    ''' <summary>
    ''' One shared main window. Its constructor writes three files that are not videos into the
    ''' program folder before ShowMain, so Load lists them.
    ''' </summary>
    Public ReadOnly Main As frmmain

    Public Sub New()
        For Each name In {"pt_a.mp4", "pt_b.wmv", "pt_c.mp4"}
            File.WriteAllText(Path.Combine(Application.StartupPath, name), "not a video")
        Next
        Main = ShowMain()
        ' Waits for the thumbnails so the list is complete before the first test.
        WaitThumbnails(Main)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Players are closed before the main window is disposed. The three test files are removed
        ' last.
        PlayerTests.ClosePlayers()
        Main.Dispose()
        For Each name In {"pt_a.mp4", "pt_b.wmv", "pt_c.mp4"}
            File.Delete(Path.Combine(Application.StartupPath, name))
        Next
    End Sub
End Class

Public Class PlayerTests
    Implements IClassFixture(Of PlayerFixture)
    Const Paused As Integer = 2, Playing As Integer = 3
    Private ReadOnly Main As frmmain

    Public Sub New(fixture As PlayerFixture)
        Main = fixture.Main
        ' Each test starts with no player open and the shared AppState flags reset. Stored
        ' positions are cleared so nothing carries over from an earlier test.
        ClosePlayers()
        AppState.NextVideoUrl = Nothing
        AppState.AutoPlayVideo = False
        AppState.PlayRequested = True
        AppState.PlayAllowed = True
        AppState.VideoPositions.Clear()
    End Sub

    Shared Sub ClosePlayers()
        ' ToList copies the list because closing a form removes it from OpenForms.
        For Each md In Application.OpenForms.OfType(Of MediaDesktop).ToList()
            md.Close()
        Next
    End Sub


    ''' <summary>
    ''' Matches the item's name without its extension. Returns -1 when the name is not listed.
    ''' </summary>
    Function IndexOf(name As String) As Integer
        For i = 0 To Main.ListBox1.Items.Count - 1
            If CType(Main.ListBox1.Items(i), VideoItem).Name = name Then Return i
        Next
        Return -1
    End Function

    Function PathOf(index As Integer) As String
        Dim item = CType(Main.ListBox1.Items(index), VideoItem)
        ' Builds the full path the player is expected to use: program folder, name, dot,
        ' extension.
        Return Application.StartupPath & "\" & item.Name & "." & item.typefile
    End Function

    Function Player() As Object
        ' Single requires exactly one player. The control is returned as Object, so URL, playState
        ' and the other properties are reached late-bound.
        Return Application.OpenForms.OfType(Of MediaDesktop).Single().Controls.Find("mplayer", True)(0)
    End Function

    ' Double-clicks the item; with no player open yet, Timer1's tick creates it.
    Sub Choose(index As Integer)
        Main.ListBox1.SelectedIndex = index
        CallHidden(Main.ListBox1, "OnDoubleClick", EventArgs.Empty)
        ' Calls the timer handler directly rather than waiting for the tick. It runs only if the
        ' double-click started the timer.
        If Main.Timer1.Enabled Then Main.Timer1_Tick(Main.Timer1, EventArgs.Empty)
    End Sub

    Sub Click(control As Control)
        CallHidden(control, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub DoubleClickOpensOnePlayerAndLaterChoicesSwitchIt()
        Dim a = IndexOf("pt_a"), b = IndexOf("pt_b")
        Main.ListBox1.SelectedIndex = a
        CallHidden(Main.ListBox1, "OnDoubleClick", EventArgs.Empty)
        ' The double-click only starts Timer1. The player window appears when the tick runs.
        Assert.True(Main.Timer1.Enabled)
        Main.Timer1_Tick(Main.Timer1, EventArgs.Empty)
        Dim first = Application.OpenForms.OfType(Of MediaDesktop).Single()
        Assert.Equal(PathOf(a), Player().URL)
        Assert.Equal(Playing, CInt(Player().playState))
        Assert.Equal(PathOf(a), AppState.PathVideo)
        Assert.Equal(a, Global.My.MySettings.Default.IndexItemSelected)

        Choose(b)
        ' A later choice loads the new file into the same player window instead of opening a
        ' second one.
        Assert.Same(first, Application.OpenForms.OfType(Of MediaDesktop).Single())
        Assert.Equal(PathOf(b), Player().URL)
        Assert.Equal(b, Global.My.MySettings.Default.IndexItemSelected)
    End Sub

    <Fact>
    Public Sub PlayPauseTogglesStateAndIconAndMuteFollowsIsMuted()
        ' The two images are filled with solid colours, red for image 0 and lime for image 1. The
        ' pixel at 16,16 then shows which image the button displays.
        Main.ImageList1.Images(0) = New Bitmap(32, 32).WithColor(Color.Red)
        Main.ImageList1.Images(1) = New Bitmap(32, 32).WithColor(Color.Lime)
        Choose(IndexOf("pt_a"))
        Click(Main.picPlayPause)
        Assert.Equal(Paused, CInt(Player().playState))
        ' When paused, the button shows image 1. When playing again, it shows image 0.
        Assert.Equal(Color.Lime.ToArgb(), CType(Main.picPlayPause.BackgroundImage, Bitmap).GetPixel(16, 16).ToArgb())
        Click(Main.picPlayPause)
        Assert.Equal(Playing, CInt(Player().playState))
        Assert.Equal(Color.Red.ToArgb(), CType(Main.picPlayPause.BackgroundImage, Bitmap).GetPixel(16, 16).ToArgb())

        ' The first click flips mute and the second flips it back. Each time, AppState and the
        ' player's mute setting must agree.
        For Each muted In {Not AppState.IsMuted, AppState.IsMuted}
            Click(Main.picSound)
            Assert.Equal(muted, AppState.IsMuted)
            Assert.Equal(muted, CBool(Player().settings.mute))
        Next
    End Sub

    <Fact>
    Public Sub DraggingTheTrackBarSeeksAndPlaysOn()
        Choose(IndexOf("pt_a"))
        Dim bar = Main.CoolTrackBar1
        ' The track-bar value is in milliseconds. Dragging it to 42500 should leave the position
        ' between 42.0 and 42.9 seconds.
        bar.Maximum = 60000
        ' Pressing on the bar pauses the player during the drag. Releasing it seeks and plays on.
        CallHidden(bar, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        bar.Value = 42500
        CallHidden(bar, "OnScroll", EventArgs.Empty)
        Assert.Equal(Paused, CInt(Player().playState))
        CallHidden(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.Equal(Playing, CInt(Player().playState))
        Assert.InRange(CDbl(Player().Ctlcontrols.currentPosition), 42.0, 42.9)
    End Sub

    <Fact>
    Public Sub TurningTheTrackBarBoxOnWhileShownFillsItAtOnce()
        ' Starts with the box and AppState both off and the duration label empty, so a filled
        ' label can only come from turning the box on.
        Main.chkShowTrackbar.SetChecked(False)
        AppState.TrackbarShown = False
        Choose(IndexOf("pt_a"))
        Main.lbldurationmedia.Text = ""
        CallHidden(Main.chkShowTrackbar, "OnClick", EventArgs.Empty)
        Pump(Function() Main.lbldurationmedia.Text <> "", 2)
        ' The files are not media, so both times read zero.
        Assert.Equal("0:00 / 0:00", Main.lbldurationmedia.Text)
    End Sub

    <Fact>
    Public Sub AutoPlayMovesOnAfterThePlayingTimeOnly()
        AppState.AutoPlayVideo = True
        AppState.SlideshowSeconds = 1
        Dim a = IndexOf("pt_a")
        ' The next index wraps around. For example, with 3 items, index 2 is followed by 0.
        Dim nextIndex = (a + 1) Mod Main.ListBox1.Items.Count
        Choose(a)
        ' Paused, so 1.5 s passes without moving on past the 1 s slideshow time.
        Click(Main.picPlayPause)
        Pump(Function() False, 1.5)
        Assert.Equal(PathOf(a), Player().URL)

        Click(Main.picPlayPause)
        ' Once playing again, the player moves to the next file within 3 s. The selected index and
        ' the URL setting follow it.
        Pump(Function() Player().URL <> PathOf(a), 3)
        Assert.Equal(PathOf(nextIndex), Player().URL)
        Assert.Equal(Playing, CInt(Player().playState))
        Assert.Equal(nextIndex, Global.My.MySettings.Default.IndexItemSelected)
        Assert.Equal(PathOf(nextIndex), Global.My.MySettings.Default.URLVIDEO)
    End Sub

    <Fact>
    Public Sub DeletingThePlayingItemSwitchesToFileNotFound()
        Dim c = IndexOf("pt_c")
        Dim file = PathOf(c)
        Choose(c)
        ' Deletes the item that is playing, through the first context-menu entry.
        Main.ListBox1.ContextMenu.MenuItems(0).PerformClick()
        WaitThumbnails(Main)
        ' The player switches to filenotfound.wmv in the program folder, and PathVideo matches it.
        Assert.Equal(Application.StartupPath & "\filenotfound.wmv", Player().URL)
        Assert.Equal(Player().URL, AppState.PathVideo)
        Assert.False(IO.File.Exists(file))
        Assert.Equal(-1, IndexOf("pt_c"))
    End Sub
End Class

Module BitmapFill
    <Runtime.CompilerServices.Extension>
    Function WithColor(bmp As Bitmap, c As Color) As Bitmap
        Using g = Graphics.FromImage(bmp)
            g.Clear(c)
        End Using
        Return bmp
    End Function
End Module
