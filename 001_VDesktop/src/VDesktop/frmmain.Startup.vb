' Startup code for the main form. It reads the command line to choose between three paths:
' autostart, handing off to an instance that is already running, or waiting for an older instance
' to exit. It stores the window handle in settings so a later launch can bring this window
' forward. It then fills the UI, AppState flags and the playlist selection from My.Settings.
' DeleteSelectedVideo removes a video file and rebuilds the list, and OnPowerModeChanged restarts
' playback after resume; both set the shared PlayRequested/PlayAllowed flags the same way startup
' does.
Imports System.IO
Imports System.Configuration
Imports System.Threading
Imports Microsoft.Win32
Imports AppGlobals
Imports NativeInterop
Imports OpacityEffects
Namespace VDesktop
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    Dim cpu As clsMemory

    Private Sub InitializeMainForm(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim timeload As Date

        ' With no arguments, Command is empty and Split returns a single empty element, so arg(0)
        ' is "" rather than out of range.
        Dim arg() As String = Command.Split(" "c)

        StartedAutomatically = False
        ' Autostart keeps the form hidden and off-screen and turns on the tray balloon shown near
        ' the end of this method.
        If arg(0) = "autostart" Then
            Me.Tag = "autostart"
            StartedAutomatically = True
            ShowTrayHint = True
            Me.Visible = False
            Me.Left = -1000
            Me.Top = -1000
        End If

        If arg(0) = "" Or arg(0) = "autostart" Then
            ' A normal or autostart launch does not run twice: it shows the other instance's
            ' window using the handle that instance saved at startup, then ends this process.
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                NativeMethods.ShowWindow(New IntPtr(My.Settings.handle), ShowWindowCommands.Show)
                End
            End If
        Else
            ' Any other argument, such as the "updatefinish" passed on restart below, polls every
            ' 10 ms while pumping messages. It waits until only one process of this name remains
            ' and ends itself if that takes 5 seconds or more.
            timeload = Date.Now
            Do
                Application.DoEvents()
                If (Date.Now - timeload).TotalSeconds >= 5 Then End
                Thread.Sleep(10)
            Loop Until Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length = 1
        End If

        Dim config As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
        Try
            ' The stored handle is what the single-instance branch above reads in the next launch.
            My.Settings.handle = CLng(Me.Handle)
            My.Settings.Save()
        Catch ex As Exception
            ' If settings cannot be saved, the per-user config file is deleted and the app exits.
            ' A restart with "updatefinish" takes the waiting branch, so the new process waits for
            ' this one to close before loading.
            If AppState.ShowQuestionDialog("There was an error initializing... restart The program ?", Me) = MsgBoxResult.Yes Then
                Process.Start(Application.ExecutablePath, "updatefinish")
            End If
            File.Delete(config.FilePath)
            Application.Exit()
            Exit Sub
        End Try

        Dim dataFile As String = AppState.DefaultDataPath & "\VDesktop\tblData.dat"

        If File.Exists(dataFile) Then
            Dim curr As FileInfo

            curr = New FileInfo(dataFile)
            ' Drops tblData.dat when it has not been accessed for over a month. This runs before
            ' the LoadHashtable call below, which is given the same file name.
            If curr.LastAccessTime < Date.Now.AddMonths(-1) Then
                curr.Delete()
            End If
        End If

        ' Each language gets its own control offsets, since the label texts differ in length.
        If My.Settings.language = "en" Then
            Me.PopulateEnglishStrings()

            TextBox1.Left = 289
            With lblhighpriority
                .Left = .Left - 70
            End With

            With btntooltipHighPriority
                .Left = .Left - 70
            End With

        Else

            Me.PopulateVietnameseStrings()
            TextBox1.Left = 450
            FlatButton1.Left = 310
        End If

        ' Without license.lic the license is "freeware"; otherwise the raw file text is used.
        If File.Exists(Application.StartupPath & "\license.lic") = False Then
            AppState.License = "freeware"
        Else
            AppState.License = File.ReadAllText(Application.StartupPath & "\license.lic")
        End If

        ' The license check runs on its own thread while the rest of initialization continues on
        ' the UI thread.
        BackgroundThread = New Thread(AddressOf EmbeddedAssemblyLoader.Instance.CheckLicense)
        BackgroundThread.Start()
        GetRefreshTimer().Start()

        btnAddNew.Text = AppState.Translations("addnew")
        btnSetting.Text = AppState.Translations("setting")
        btnPlaylist.Text = AppState.Translations("btnplaylist")
        btnRegister.Text = AppState.Translations("btnregister")
        chkautoplay.Text = AppState.Translations("option1")
        chkautohide.Text = AppState.Translations("option2")
        chkRun.Text = AppState.Translations("option3")
        chkAutoStopVideo.Text = AppState.Translations("option5")
        chkAutoStopVidWndCover.Text = AppState.Translations("option6")
        chkShowTrackbar.Text = AppState.Translations("option7")
        chkTransparentIcon.Text = AppState.Translations("option8")
        FlatStaticText2.Text = AppState.Translations("copytodir")
        btnOpenFolder.Text = AppState.Translations("openfolder")
        Label4.Text = AppState.Translations("language")

        NotifyIcon.Icon = LoadIcon("VDesktop.iconapp.ico")
        NotifyIcon.Text = "VDesktop " & System.Windows.Forms.Application.ProductVersion
        NotifyIcon.Visible = True

        Dim trayMenu As ContextMenu = New ContextMenu()

        NotifyIcon.ContextMenu = trayMenu
        chkAutoStopVidWndCover.Checked = My.Settings.AutoStopVidWhenWndCover
        chkautohide.Checked = My.Settings.AutoHideIcon
        chkautoplay.Checked = My.Settings.AutoPlayVideo
        chkAutoStopVideo.Checked = My.Settings.AutoStopVideo

        chkShowTrackbar.Checked = My.Settings.ShowTrackbar
        chkTransparentIcon.Checked = My.Settings.TransparentIcon
        ' When the transparent-icon option is off, the saved value is ignored and 255 is used, and
        ' the trackbar shows that value.
        If chkTransparentIcon.Checked = False Then
            AppState.ValueTransparentIcon = 255
        Else
            AppState.ValueTransparentIcon = My.Settings.ValueTransparentIcon
        End If
        FlatTrackBar1.Value = AppState.ValueTransparentIcon

        AppState.AutoPauseVideo = chkAutoStopVidWndCover.Checked
        AppState.AutoStopVideo = My.Settings.AutoStopVideo
        AppState.AutoHideIcon = My.Settings.AutoHideIcon
        AppState.AutoPlayVideo = My.Settings.AutoPlayVideo
        AppState.ShowTrackbar = My.Settings.ShowTrackbar

        ' Showing the trackbar, its divider and the resolution label shrinks the list from 399 to
        ' 330 pixels to make room.
        If AppState.ShowTrackbar Then
            PTrackBar.Visible = True
            Me.lblline.Visible = True
            lblresolution.Visible = True
            Me.ListBox1.Height = 330
        Else
            PTrackBar.Visible = False
            lblline.Visible = False
            lblresolution.Visible = False
            Me.ListBox1.Height = 399
        End If

        Me.cbotimeplayshow.Items.Add("30 seconds")
        Me.cbotimeplayshow.Items.Add("45 seconds")
        Me.cbotimeplayshow.Items.Add("60 seconds")
        Me.cbotimeplayshow.Items.Add("90 seconds")
        Me.cbotimeplayshow.Items.Add("120 seconds")
        ' The saved value is an index into the five entries just added, so it must be 0 to 4; for
        ' example, 2 selects "60 seconds".
        Me.cbotimeplayshow.SelectedIndex = CInt(Val(My.Settings.timeslideshow))
        If My.Settings.language = "en" Then
            cbolanguage.SelectedIndex = 0
            With cbotimeplayshow
                .Left = .Left - 35
            End With
        Else
            cbolanguage.SelectedIndex = 1
        End If

        cbolanguage.Tag = cbolanguage.SelectedIndex.ToString()
        TextBox1.Text = My.Settings.SecondIdleSystem
        ' Val turns non-numeric text into 0, so an invalid idle setting gives 0 idle seconds.
        AppState.IdleSeconds = CInt(Val(TextBox1.Text))
        cbofps.SelectedIndex = My.Settings.fpsindex
        txtBitratevideo.Text = CInt(My.Settings.bitratevideo)
        chkShowcursor.Checked = My.Settings.showcursor

        ' The form is made a layered window so its opacity can be changed through _windowOpacity.
        _windowOpacity = New WindowOpacity(Me.Handle)
        _windowOpacity.MakeLayered()

        ' An installed service takes precedence over the Run registry entry when showing autorun
        ' state and the high-priority option.
        If IsServiceInstalled() Then
            chkRun.Checked = True
            lblpathAutoRun.Text = LicenseSystem.ServiceInfo.GetPathOfService("vdesktopservice", True) & "\" & Path.GetFileName(Application.ExecutablePath)
            lblhighpriority.Text = "       Remove high priority"
        Else
            Try
                If _autoRunKey.GetValue("VDesktop") IsNot Nothing Then
                    chkRun.Checked = True
                    ' The registry value holds the executable path followed by " autostart"; that
                    ' argument is removed so only the path is shown.
                    lblpathAutoRun.Text = "Path: " & AppState.FormatPath(Replace(_autoRunKey.GetValue("VDesktop").ToString, " autostart", ""))
                    lblhighpriority.Text = "       Set high priority"
                    lblhighpriority.Enabled = True
                Else
                    chkRun.Checked = False
                    lblpathAutoRun.Text = "Path: "
                    lblhighpriority.Enabled = False
                End If
            Catch ex As Exception
            End Try
        End If

        picSound.BackgroundImage = ImageList1.Images(2)
        AppState.IsMuted = False
        ListBox1.AllowDrop = True
        AddHandler SystemEvents.PowerModeChanged, AddressOf OnPowerModeChanged

        ' Restores saved per-video state into AppState.VideoPositions. The file may have been
        ' deleted above for being stale.
        LoadHashtable("tblData.dat", AppState.VideoPositions)

        If AppState.OSName = "" Then
            ' Any OS whose full name lacks "windows 7" is grouped as "WIN 8, 10".
            If InStr(LCase(My.Computer.Info.OSFullName), "windows 7") = 0 Then
                AppState.OSName = "WIN 8, 10"
            Else
                AppState.OSName = "WIN7"
            End If
        End If

        ' Set only on autostart, where the form stays hidden, so the user is told to use the tray
        ' icon.
        If ShowTrayHint Then
            NotifyIcon.BalloonTipText = "click icon in systray to open the program."
            NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
            NotifyIcon.ShowBalloonTip(5000)
        End If
        ApplyButtonFonts()
        FlatButton4.Text = "VDESKTOP"
        btnAddNew.Visible = True
        btnSetting.Visible = True
        btnRegister.Visible = True
        btnPlaylist.Visible = True
        btnabout.Visible = True
        GroupControlBox.Visible = True

        ShowPlayListPanel(Nothing, Nothing)
        Me.picPlayPause.Visible = True
        If Me.ListBox1.Items.Count > 0 Then
            ' An out-of-range saved index, for example 7 with 3 items, falls back to the first
            ' item.
            If (My.Settings.IndexItemSelected > -1 And My.Settings.IndexItemSelected < Me.ListBox1.Items.Count) Then
                Me.ListBox1.SelectedIndex = My.Settings.IndexItemSelected
            Else
                Me.ListBox1.SelectedIndex = 0
            End If

            Dim m As VideoItem = Me.ListBox1.Items(Me.ListBox1.SelectedIndex)
            ' Video files live in the startup folder as name plus "." plus typefile; that path
            ' becomes the video URL in settings.
            Dim pathVideo As String = Application.StartupPath & "\" & m.Name & "." & m.typefile
            My.Settings.URLVIDEO = pathVideo
            My.Settings.IndexItemSelected = Me.ListBox1.SelectedIndex
        End If

        Dim main = New MoveFormWithoutBorder(Me.FormSkin1, Me)

        Dim listMenu As ContextMenu = New ContextMenu()
        listMenu.MenuItems.Add("Delete")
        Me.ListBox1.ContextMenu = listMenu
        AddHandler listMenu.MenuItems(0).Click, AddressOf DeleteSelectedVideo

        Process.GetCurrentProcess.PriorityBoostEnabled = True
        Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.Normal

        cpu = New clsMemory
        AppState.PlayRequested = True
        AppState.PlayAllowed = True

        ' The timers are started last, after settings, playlist and play flags are in place.
        GetTimer1().Enabled = True

        Timer1.Start()
    End Sub

    Private Sub ApplyButtonFonts()
        Dim buttonFont As Font

        buttonFont = New Font(CType(GetCustomFont(AppState.CustomFonts), FontFamily), 12.0F)
        btnAddNew.Font = buttonFont
        btnSetting.Font = buttonFont
        btnRegister.Font = buttonFont
        btnPlaylist.Font = buttonFont
        btnabout.Font = buttonFont
        FlatButton4.Font = New Font(AppState.HeaderStyle.Font, 14.0F)
    End Sub

    ''' <summary>
    ''' Deletes the selected video's file from the startup folder, then refreshes the list and keeps
    ''' a nearby item selected.
    ''' </summary>
    Private Sub DeleteSelectedVideo(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim selectedItem As Short
        Dim oldwallpaper As String
        Dim video As VideoItem

        If Me.ListBox1.Items.Count = 0 Then Return

        If Me.ListBox1.SelectedIndex = -1 Then Exit Sub
        selectedItem = Me.ListBox1.SelectedIndex
        ' If the item being deleted is the one playing, the player first switches to the
        ' filenotfound.wmv placeholder so it is not playing the file being removed.
        If My.Settings.IndexItemSelected = Me.ListBox1.SelectedIndex Then

            oldwallpaper = Application.StartupPath & "\filenotfound.wmv"

            AppState.PlayAllowed = True

            Me.VideoPlayer.ChangeVideo(oldwallpaper)
        End If

        video = Me.ListBox1.Items(Me.ListBox1.SelectedIndex)

        ' If the delete fails, the full exception text is shown and the list is left unchanged.
        Try
            System.IO.File.Delete(Application.StartupPath & "\" & video.Name & "." & video.typefile)
        Catch ex As Exception
            AppState.ShowMessage(ex.ToString, Me)

            Exit Sub
        End Try
        ' The list is rebuilt only while the thumbnail thread is not running.
        If ThumbnailThread.IsAlive = False Then
            RefreshVideoList()
        End If

        If Me.ListBox1.Items.Count > 0 Then
            Try
                ' Tries to keep the same position. With 5 items and index 4 deleted, 4 items
                ' remain, setting index 4 throws, and the catch selects the last item, index 3.
                Me.ListBox1.SelectedIndex = selectedItem
            Catch ex As Exception
                Me.ListBox1.SelectedIndex = Me.ListBox1.Items.Count - 1
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Only Resume does anything: it sets both play flags as startup does and reloads
    ''' AppState.PathVideo in the player.
    ''' </summary>
    Private Sub OnPowerModeChanged(ByVal sender As Object, ByVal e As Microsoft.Win32.PowerModeChangedEventArgs)

        Select Case e.Mode

            ' After waking from sleep, the play flags are set before the current video is
            ' reloaded. Suspend and status changes are ignored.
            Case PowerModes.Resume

                AppState.PlayRequested = True

                AppState.PlayAllowed = True

                VideoPlayer.ChangeVideo(AppState.PathVideo)

            Case PowerModes.StatusChange
                Exit Sub

            Case PowerModes.Suspend
                Exit Sub

        End Select

    End Sub
End Class
End Namespace
