Imports System.Reflection

Namespace VDesktop
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The compact layout that SaveWindowLayout records once and ToggleWindowLayout reads back.
    ''' </summary>
    Dim CompactLayout As New Hashtable

    ''' <summary>
    ''' Handlers are wired only after InitializeComponent, because the controls and timers they
    ''' attach to are created there.
    ''' </summary>
    Public Sub New()
        ' Hooked first, so that any library the form code cannot find is looked up among the
        ' embedded resources by OnAssemblyResolve before InitializeComponent runs.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf EmbeddedAssemblyLoader.Instance.OnAssemblyResolve
        InitializeComponent()
        AddHandler Load, AddressOf InitializeMainForm
        AddHandler Shown, AddressOf OnFormShown
        AddHandler FormClosed, AddressOf HandleShutdown
        AddHandler VisibleChanged, AddressOf HandleVisibleChanged
        ' The three timers get their Tick handlers here; GetTimer1, GetRefreshTimer and
        ' GetDetectMouseTimer below hand out these same timer objects to other code.
        AddHandler Timer1.Tick, AddressOf Timer1_Tick
        AddHandler Timer2.Tick, AddressOf OnVersionCheckTick
        AddHandler tmrdetectposmouse.Tick, AddressOf OnMouseHoverTick
        AddClickHandler(btnPlaylist, New EventHandler(AddressOf ShowPlayListPanel))
        AddClickHandler(btnRegister, New EventHandler(AddressOf CheckActivation))
        AddClickHandler(btnOpenFolder, New EventHandler(AddressOf OpenAppFolder))
        AddClickHandler(lblminimum, New EventHandler(AddressOf OnHideClick))
        AddClickHandler(lblclose, New EventHandler(AddressOf OnExitClick))
        AddClickHandler(picSound, New EventHandler(AddressOf OnSoundToggled))
        ' The language choice is acted on when the drop-down closes, not on every change of the
        ' selected index.
        AddDropDownClosedHandler(cbolanguage, New EventHandler(AddressOf OnLanguageApplied))
        AddTextChangedHandler(TextBox1, New EventHandler(AddressOf OnIdleSecondsChanged))
        AddHandler ListBox1.MeasureItem, AddressOf OnMeasureVideoItem
        AddHandler ListBox1.DrawItem, AddressOf OnDrawVideoItem
        ' Only the Delete key removes the selected video; every other key is ignored by this
        ' handler.
        AddHandler ListBox1.KeyDown, Sub(sender As Object, e As KeyEventArgs) If e.KeyCode = Keys.Delete Then DeleteSelectedVideo(sender, e)
        ' Each CheckBoxControl takes its delegate through its own SetCheckedChangedHandler method
        ' rather than through an event subscription.
        SetCheckedChangedHandler(chkAutoStopVidWndCover, New CheckBoxControl.CheckedChangedHandler(AddressOf SaveAutoStopWndCoverSetting))
        SetCheckedChangedHandler(chkautoplay, New CheckBoxControl.CheckedChangedHandler(AddressOf SaveAutoPlaySetting))
        SetCheckedChangedHandler(chkautohide, New CheckBoxControl.CheckedChangedHandler(AddressOf SaveAutoHideSetting))
        SetCheckedChangedHandler(chkAutoStopVideo, New CheckBoxControl.CheckedChangedHandler(AddressOf SaveAutoStopVideoSetting))
        SetCheckedChangedHandler(chkRun, New CheckBoxControl.CheckedChangedHandler(AddressOf ApplyAutoRunSetting))
        SetCheckedChangedHandler(chkShowTrackbar, New CheckBoxControl.CheckedChangedHandler(AddressOf ApplyTrackbarSetting))
        SetCheckedChangedHandler(chkTransparentIcon, New CheckBoxControl.CheckedChangedHandler(AddressOf SaveTransparentIconSetting))
        AddHandler FlatTrackBar1.ValueChanged, AddressOf ApplyIconOpacity
        ' Both info buttons share one show and hide tooltip pair, while FlatButton5 below gets its
        ' own pair for the drag-and-drop hint.
        For Each infoButton As FlatButton In {btntooltipHighPriority, FlatButton1}
            AddMouseEnterHandler(infoButton, New EventHandler(AddressOf ShowTooltip))
            AddHandler infoButton.MouseLeave, AddressOf HideTooltip
        Next
        AddMouseEnterHandler(FlatButton5, New EventHandler(AddressOf ShowDragDropTooltip))
        AddHandler FlatButton5.MouseLeave, AddressOf HideAddNewTooltip
    End Sub

    Friend Function GetTimer1() As System.Windows.Forms.Timer
        Return Timer1
    End Function

    Friend Function GetRefreshTimer() As System.Windows.Forms.Timer
        Return Timer2
    End Function

    Friend Function GetDetectMouseTimer() As System.Windows.Forms.Timer
        Return tmrdetectposmouse
    End Function

    ''' <summary>
    ''' Name is the short name only, without version, culture or key, so the resource name built
    ''' from it does not depend on the version.
    ''' </summary>
    Friend Shared Function GetAssemblyNameText(name As AssemblyName) As Object
        Return name.Name
    End Function

    ''' <summary>
    ''' CStr converts the first argument, and String.Concat treats a Nothing part as empty.
    ''' OnAssemblyResolve passes the assembly name, ".", the library name and ".dll".
    ''' </summary>
    Friend Shared Function ConcatFour(first As Object, second As String, third As String, fourth As String) As Object
        Return String.Concat(CStr(first), second, third, fourth)
    End Function
End Class
End Namespace
