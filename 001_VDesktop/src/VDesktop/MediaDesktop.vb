Imports System.ComponentModel
Imports System.Threading
Imports AppGlobals
Imports WMPLib

Namespace VDesktop
''' <summary>
''' The player window: a borderless form over the primary screen, behind the other windows (on the
''' desktop layer when it can be found), hosting the player control "mplayer".
''' AppState.PlayRequested is True while the user's play/pause choice is play, and
''' AppState.PlayAllowed is True while the desktop watch lets the video play. AppState.VideoPositions
''' keeps the last position of each video path, so a video played again goes on where it was left.
''' </summary>
Public Class MediaDesktop
    Inherits System.Windows.Forms.Form

    Private WithEvents mplayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents BackgroundWorker1 As BackgroundWorker
    Private WithEvents tmrMedia As System.Windows.Forms.Timer
    ''' <summary>
    ''' Playing time of the current video, which auto play compares with SlideshowSeconds.
    ''' </summary>
    Private ReadOnly _playTime As New Stopwatch

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.Bounds = Screen.PrimaryScreen.Bounds
        mplayer = New AxWMPLib.AxWindowsMediaPlayer With {.Name = "mplayer", .Dock = DockStyle.Fill}
        Me.Controls.Add(mplayer)
        BackgroundWorker1 = New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        tmrMedia = New System.Windows.Forms.Timer With {.Interval = 500}
    End Sub

    Public Sub Startmedia()
        Me.Show()
        If Not DesktopLayer.Attach(Me) Then
            AppState.ShowWarningMessage(CStr(AppState.Translations("workerwzero.MediaDesktop")), Me)
        End If
        Me.SendToBack()
        ' Mono's SendToBack does not lower a top-level window; raising the program's others does.
        For Each other As Form In Application.OpenForms
            If other IsNot Me AndAlso other.Visible Then other.BringToFront()
        Next
        If AppState.iconObject Is Nothing Then AppState.iconObject = New DesktopIcons()
        If My.Settings.TransparentIcon Then AppState.iconObject.SetTransparentIcon(AppState.ValueTransparentIcon, False)

        mplayer.settings.enableErrorDialogs = False
        SoundEnable()
        ' NextVideoUrl is the choice made before the player existed; it is used once.
        Dim url As String = My.Settings.URLVIDEO
        If Not String.IsNullOrEmpty(AppState.NextVideoUrl) Then
            url = AppState.NextVideoUrl
            AppState.NextVideoUrl = Nothing
        End If
        ChangeVideo(url)
        tmrMedia.Start()
        ' An automatic start leaves the main window hidden, so no hide click starts the watch.
        If CStr(Me.Tag) = "autostart" AndAlso Not BackgroundWorker1.IsBusy Then BackgroundWorker1.RunWorkerAsync()
    End Sub

    Public Sub ChangeVideo(path As String)
        KeepPosition()
        AppState.PathVideo = path
        _playTime.Reset()
        mplayer.URL = path
        If AppState.VideoPositions.ContainsKey(path) AndAlso mplayer.Ctlcontrols.isAvailable("currentPosition") Then
            mplayer.Ctlcontrols.currentPosition = CDbl(AppState.VideoPositions(path))
        End If
        AppState.PlayRequested = True
        ShowPlayPause()
    End Sub

    ''' <summary>
    ''' True pauses before a seek (the seek's mouse-up then toggles it back to play); False toggles.
    ''' </summary>
    Public Sub PlayPausetoggleVideo(forSeek As Boolean)
        If forSeek OrElse AppState.PlayRequested Then
            mplayer.Ctlcontrols.pause()
            AppState.PlayRequested = False
        Else
            mplayer.Ctlcontrols.play()
            AppState.PlayRequested = True
        End If
        ShowPlayPause()
    End Sub

    Public Sub setPositionVideo(seconds As Integer)
        If mplayer.Ctlcontrols.isAvailable("currentPosition") Then mplayer.Ctlcontrols.currentPosition = seconds
    End Sub

    Public Sub SoundEnable()
        mplayer.settings.mute = AppState.IsMuted
    End Sub

    Private Function MainForm() As frmmain
        Return Application.OpenForms.OfType(Of frmmain)().FirstOrDefault()
    End Function

    Private Sub ShowPlayPause()
        Dim main As frmmain = MainForm()
        ' Image 0 is the pause button, shown while playing; image 1 is the play button.
        If main IsNot Nothing Then main.picPlayPause.BackgroundImage = main.ImageList1.Images(If(AppState.PlayRequested, 0, 1))
    End Sub

    Private Sub KeepPosition()
        If Not String.IsNullOrEmpty(AppState.PathVideo) AndAlso mplayer.Ctlcontrols.isAvailable("currentPosition") Then
            AppState.VideoPositions(AppState.PathVideo) = mplayer.Ctlcontrols.currentPosition
        End If
    End Sub

    Private Sub OnPlayStateChange(sender As Object, e As EventArgs) Handles mplayer.PlayStateChange
        Select Case mplayer.playState
            Case WMPPlayState.wmppsPlaying
                _playTime.Start()
            Case WMPPlayState.wmppsMediaEnded
                ' The desktop video runs in a loop.
                _playTime.Stop()
                mplayer.Ctlcontrols.play()
            Case Else
                _playTime.Stop()
        End Select
    End Sub

    Private Sub OnMediaTick(sender As Object, e As EventArgs) Handles tmrMedia.Tick
        Dim main As frmmain = MainForm()
        ' The watch runs only while the main window is hidden.
        If main IsNot Nothing AndAlso main.Visible AndAlso BackgroundWorker1.IsBusy Then BackgroundWorker1.CancelAsync()
        If AppState.TrackbarShown AndAlso main IsNot Nothing Then ShowMediaInfo(main)
        If AppState.AutoPlayVideo AndAlso _playTime.Elapsed.TotalSeconds >= AppState.SlideshowSeconds Then PlayNext(main)
    End Sub

    Private Sub ShowMediaInfo(main As frmmain)
        Dim media As IWMPMedia = mplayer.currentMedia
        If media Is Nothing Then Return
        Dim position As Double = mplayer.Ctlcontrols.currentPosition
        main.CoolTrackBar1.Maximum = CInt(media.duration * 1000)
        ' Only a playing video moves the thumb, so a drag (which pauses first) is not pulled back.
        If mplayer.playState = WMPPlayState.wmppsPlaying Then
            main.CoolTrackBar1.Value = Math.Min(CInt(position * 1000), main.CoolTrackBar1.Maximum)
        End If
        main.lbldurationmedia.Text = TimeSpan.FromSeconds(Math.Floor(position)).ToString("m\:ss") & " / " & TimeSpan.FromSeconds(Math.Floor(media.duration)).ToString("m\:ss")
        main.lblresolution.Text = "Resolution: " & media.imageSourceWidth & "x" & media.imageSourceHeight
    End Sub

    ''' <summary>
    ''' Plays the item after the saved one in the main window's list, from the first after the last.
    ''' </summary>
    Private Sub PlayNext(main As frmmain)
        If main Is Nothing OrElse main.ListBox1.Items.Count = 0 Then Return
        Dim index As Integer = (My.Settings.IndexItemSelected + 1) Mod main.ListBox1.Items.Count
        Dim item As VideoItem = CType(main.ListBox1.Items(index), VideoItem)
        Dim path As String = Application.StartupPath & "\" & item.Name & "." & item.typefile
        main.ListBox1.SelectedIndex = index
        My.Settings.IndexItemSelected = index
        My.Settings.URLVIDEO = path
        My.Settings.Save()
        ChangeVideo(path)
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim watch As New DesktopWatch()
        Dim held As Boolean = False
        Try
            Do Until BackgroundWorker1.CancellationPending
                If watch.Check() <> held Then
                    held = Not held
                    BackgroundWorker1.ReportProgress(If(held, 1, 0))
                End If
                Thread.Sleep(500)
            Loop
        Finally
            ' The icons and taskbar hidden by this watch come back when the main window is shown.
            watch.ShowIcons(True)
        End Try
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        HoldVideo(e.ProgressPercentage = 1)
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If Not Me.IsDisposed Then HoldVideo(False)
    End Sub

    ''' <summary>
    ''' The watch's hold pauses the video; its release plays it again unless the user paused it.
    ''' </summary>
    Private Sub HoldVideo(hold As Boolean)
        If hold Then
            AppState.PlayAllowed = False
            mplayer.Ctlcontrols.pause()
        ElseIf Not AppState.PlayAllowed Then
            AppState.PlayAllowed = True
            If AppState.PlayRequested Then mplayer.Ctlcontrols.play()
        End If
    End Sub

    Private Sub MediaDesktop_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        tmrMedia.Stop()
        BackgroundWorker1.CancelAsync()
        KeepPosition()
        mplayer.Ctlcontrols.stop()
    End Sub
End Class
End Namespace
