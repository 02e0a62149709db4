Imports System.Drawing.Drawing2D
Imports System.Text
Imports AppGlobals
Imports NativeInterop

Namespace VDesktop
''' <summary>
''' Checked by the player while the main window is hidden: whether the video should stay paused,
''' and (AutoHideIcon) the icons and taskbar hidden while the desktop stays uncovered.
''' </summary>
Public Class DesktopWatch
    ''' <summary>
    ''' Shell windows never count as covering the desktop.
    ''' </summary>
    Private Shared ReadOnly ShellClasses As String() = {"Progman", "WorkerW", "Shell_TrayWnd"}
    ''' <summary>
    ''' The video pauses once 80% or more of the primary screen is covered.
    ''' </summary>
    Private Const CoveredPart As Single = 0.8F
    Private Shared ReadOnly HideDelay As TimeSpan = TimeSpan.FromSeconds(6)

    ''' <summary>
    ''' Every timing in this class reads the time through Clock, so replacing it changes when icons
    ''' hide.
    ''' </summary>
    Friend Clock As Func(Of Date) = Function() Date.Now
    ''' <summary>
    ''' Nothing while a window is visible or auto-hide is off; otherwise the moment the desktop was
    ''' first seen uncovered.
    ''' </summary>
    Private _uncoveredSince As Date?
    Private _iconsHidden As Boolean

    Public Sub New()
        ' Brings the icons and taskbar back if the program exits while they are hidden.
        AddHandler Application.ApplicationExit, Sub() ShowIcons(True)
    End Sub

    ''' <summary>True while the video should stay paused.</summary>
    Public Function Check() As Boolean
        Dim windows As List(Of ManagedWindow) = VisibleWindows()
        ' Any visible window, or auto-hide switched off, restarts the wait and shows the icons.
        If Not AppState.AutoHideIcon OrElse windows.Count > 0 Then
            _uncoveredSince = Nothing
            ShowIcons(True)
        ElseIf _uncoveredSince Is Nothing Then
            _uncoveredSince = Clock()
        ElseIf Clock() - _uncoveredSince.Value >= HideDelay Then
            ShowIcons(False)
        End If

        ' IdleSeconds 300 means more than 300000 ms without input; multiplying by 1000L keeps the
        ' product in Long.
        If AppState.AutoStopVideo AndAlso IdleMilliseconds() > AppState.IdleSeconds * 1000L Then Return True
        Return AppState.AutoPauseVideo AndAlso CoveredArea(windows) >= CoveredPart
    End Function

    Friend Sub ShowIcons(visible As Boolean)
        ' Acts only on a real change, so repeated calls with the same state make no window calls.
        If _iconsHidden <> visible Then Exit Sub
        Dim command As ShowWindowCommands = If(visible, ShowWindowCommands.Show, ShowWindowCommands.Hide)
        NativeMethods.ShowWindow(DesktopIcons.FindIconList(), command)
        NativeMethods.ShowWindow(NativeMethods.FindWindow("Shell_TrayWnd", Nothing), command)
        _iconsHidden = Not visible
    End Sub

    Private Shared Function IdleMilliseconds() As Long
        Dim info As New LASTINPUTINFO
        info.cbSize = CUInt(Runtime.InteropServices.Marshal.SizeOf(info))
        ' A failed query counts as no idle time, so the idle stop does not trigger.
        If Not NativeMethods.GetLastInputInfo(info) Then Return 0
        ' Both counters wrap after 49.7 days; the difference is taken modulo 2^32.
        Return (CLng(Environment.TickCount) - info.dwTime) And &HFFFFFFFFL
    End Function

    ''' <summary>The visible, titled windows other than the shell's that reach into the screen.</summary>
    Friend Shared Function VisibleWindows() As List(Of ManagedWindow)
        ' Only the primary screen counts; windows on other monitors are ignored.
        Dim screenRect As RectangleF = Screen.PrimaryScreen.Bounds
        Dim windows As New List(Of ManagedWindow)
        NativeMethods.EnumWindows(Function(handle, param)
                                      If Not NativeMethods.IsWindowVisible(handle) Then Return True
                                      ' Names longer than the 256-character buffers are cut short,
                                      ' which is enough to test for a title and compare class
                                      ' names.
                                      Dim className As New StringBuilder(256), title As New StringBuilder(256), r As RECT
                                      NativeMethods.GetClassName(handle, className, className.Capacity)
                                      NativeMethods.GetWindowText(handle, title, title.Capacity)
                                      NativeMethods.GetWindowRect(handle, r)
                                      Dim bounds As RectangleF = RectangleF.FromLTRB(r.Left, r.Top, r.Right, r.Bottom)
                                      ' Untitled windows are skipped, as are windows wholly off
                                      ' the primary screen.
                                      If title.Length > 0 AndAlso Not ShellClasses.Contains(className.ToString()) AndAlso bounds.IntersectsWith(screenRect) Then
                                          windows.Add(New ManagedWindow With {.Handle = handle, .ClassName = className.ToString(), .Title = title.ToString(), .RectWindow = bounds})
                                      End If
                                      Return True
                                  End Function, IntPtr.Zero)
        Return windows
    End Function

    ''' <summary>The part (0-1) of the screen that the windows cover together.</summary>
    Private Shared Function CoveredArea(windows As List(Of ManagedWindow)) As Single
        Dim screenRect As RectangleF = Screen.PrimaryScreen.Bounds
        Using covered As New Region(RectangleF.Empty)
            For Each window As ManagedWindow In windows
                covered.Union(window.RectWindow)
            Next
            ' Clipping to the screen keeps parts of windows that hang off the edge from counting.
            covered.Intersect(screenRect)
            Using identity As New Matrix()
                ' Region scans do not overlap, so shared area counts once: two windows that both
                ' cover the same left half of a 1920x1080 screen give 0.5, not 1.0.
                Return covered.GetRegionScans(identity).Sum(Function(r) r.Width * r.Height) / (screenRect.Width * screenRect.Height)
            End Using
        End Using
    End Function
End Class
End Namespace
