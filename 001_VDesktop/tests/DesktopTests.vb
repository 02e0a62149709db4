Imports System.IO
Imports AppGlobals
Imports NativeInterop
Imports VDesktop

' The user32 stand-in (stubs/user32) reads its window list from the file named by USER32STUB_WINDOWS.
Public Class DesktopTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance, so each test writes to a temp file with its own GUID in the
    ''' name and never reads another test's windows.
    ''' </summary>
    Private ReadOnly _table As String = Path.Combine(Path.GetTempPath(), "desktoptests-" & Guid.NewGuid().ToString("N") & ".txt")
    ''' <summary>
    ''' Window sizes in the table are derived from the primary screen, so the size checks work at
    ''' any resolution.
    ''' </summary>
    Private ReadOnly _screen As Rectangle = Screen.PrimaryScreen.Bounds

    Public Sub New()
        ' Points the window list at this test's file for the rest of the test.
        Environment.SetEnvironmentVariable("USER32STUB_WINDOWS", _table)
        ' With no lines, the file lists no windows and no idle time.
        WriteTable()
        ' AppState is static and shared by all tests, so the three automatic behaviours start
        ' switched off. Each test turns on only what it checks.
        AppState.AutoPauseVideo = False
        AppState.AutoStopVideo = False
        AppState.AutoHideIcon = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("USER32STUB_WINDOWS", Nothing)
        File.Delete(_table)
    End Sub

    Private Sub WriteTable(ParamArray lines As String())
        File.WriteAllLines(_table, lines)
    End Sub

    ''' <summary>
    ''' Builds a window line at 0,0 with the given share of the screen width, the screen height less
    ''' 40 and a visible flag. For example, 0.5 on a 1920-wide screen gives width 960.
    ''' </summary>
    Private Function WindowLine(widthPart As Double, visible As Integer) As String
        Return String.Format("Notepad 0 0 {0} {1} {2} Untitled - Notepad", CInt(_screen.Width * widthPart), _screen.Height - 40, visible)
    End Function

    ''' <summary>
    ''' Reads the alpha byte of a layered window. The assert makes a failed call stop the test
    ''' instead of returning a meaningless value.
    ''' </summary>
    Private Shared Function Alpha(handle As IntPtr) As Byte
        Dim key As UInteger, value As Byte, flags As UInteger
        Assert.True(NativeMethods.GetLayeredWindowAttributes(handle, key, value, flags))
        Return value
    End Function

    <Fact>
    Public Sub WindowCoveringTheScreenPausesAndItsClosingResumes()
        AppState.AutoPauseVideo = True
        Dim watch As New DesktopWatch()
        WriteTable(WindowLine(1, 1))
        ' A visible window as wide as the screen makes Check return True. A half-width window, an
        ' invisible one, or AutoPauseVideo turned off all return False.
        Assert.True(watch.Check())
        WriteTable(WindowLine(0.5, 1))
        Assert.False(watch.Check())
        WriteTable(WindowLine(1, 0))
        Assert.False(watch.Check())
        AppState.AutoPauseVideo = False
        WriteTable(WindowLine(1, 1))
        Assert.False(watch.Check())
    End Sub

    <Fact>
    Public Sub IdlePastIdleSecondsStopsOnlyWithAutoStopVideo()
        AppState.IdleSeconds = 30
        ' An idle time of 45 is above IdleSeconds of 30, but without AutoStopVideo it does not
        ' count. With it on, 45 stops the video, while 20 and 0 do not.
        WriteTable("idle 45")
        Assert.False(New DesktopWatch().Check())
        AppState.AutoStopVideo = True
        Assert.True(New DesktopWatch().Check())
        WriteTable("idle 20")
        Assert.False(New DesktopWatch().Check())
        WriteTable("idle 0")
        Assert.False(New DesktopWatch().Check())
    End Sub

    <Fact>
    Public Sub IconsAndTaskbarHideAfterSixUncoveredSecondsAndReturnWithAWindow()
        AppState.AutoHideIcon = True
        Dim now As Date = #1/1/2026#
        ' The clock is a lambda over the local variable now, so moving now moves the watch's time
        ' without any real waiting.
        Dim watch As New DesktopWatch With {.Clock = Function() now}
        Dim icons As IntPtr = DesktopIcons.FindIconList()
        Dim taskbar As IntPtr = NativeMethods.FindWindow("Shell_TrayWnd", Nothing)
        ' The window is invisible, so the desktop counts as uncovered from this first check.
        WriteTable(WindowLine(0.3, 0))
        watch.Check()
        now = now.AddSeconds(5)
        ' After 5 s the icons are still shown. At 6.5 s, past six seconds, both the icons and the
        ' taskbar are hidden.
        watch.Check()
        Assert.True(NativeMethods.IsWindowVisible(icons))
        now = now.AddSeconds(1.5)
        watch.Check()
        Assert.False(NativeMethods.IsWindowVisible(icons))
        Assert.False(NativeMethods.IsWindowVisible(taskbar))
        WriteTable(WindowLine(0.3, 1))
        ' A visible window brings the icons and taskbar back on the very next check, without
        ' waiting for any delay.
        watch.Check()
        Assert.True(NativeMethods.IsWindowVisible(icons))
        Assert.True(NativeMethods.IsWindowVisible(taskbar))
    End Sub

    <Fact>
    Public Sub PlayerIsAttachedToTheLayerBehindTheIcons()
        Using form As New Form()
            Assert.True(DesktopLayer.Attach(form))
            ' SetParent returns the previous parent, so detaching the form reveals the window that
            ' Attach put it in.
            Dim layer As IntPtr = NativeMethods.SetParent(form.Handle, IntPtr.Zero)
            Dim className As New System.Text.StringBuilder(64)
            NativeMethods.GetClassName(layer, className, 64)
            Assert.Equal("WorkerW", className.ToString())
            ' The layer that holds the player has no SHELLDLL_DefView child. It is a WorkerW that
            ' does not hold the icon view.
            Assert.Equal(IntPtr.Zero, NativeMethods.FindWindowEx(layer, IntPtr.Zero, "SHELLDLL_DefView", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub IconTransparencySetsTheIconListAlphaAnd255RestoresIt()
        ' A new DesktopIcons object is stored in AppState, so these calls act on a fresh object
        ' rather than one left by another test.
        AppState.iconObject = New DesktopIcons()
        AppState.iconObject.SetTransparentIcon(128, False)
        Assert.Equal(128, Alpha(DesktopIcons.FindIconList()))
        ' A value of 255 sets the icon list fully opaque again.
        AppState.iconObject.SetTransparentIcon(255, False)
        Assert.Equal(255, Alpha(DesktopIcons.FindIconList()))
    End Sub
End Class
