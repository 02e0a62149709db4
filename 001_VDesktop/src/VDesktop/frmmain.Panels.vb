' These handlers swap three panels (add-new, settings and playlist) into the same spot at (175,
' 2), recolour the control box for each one, and close frmAbout and frmenterkey first. The
' settings checkboxes each write their state to My.Settings, save it at once, and copy it into
' AppState so running code sees the change. The control box's home position is a Point kept in its
' Tag. The playlist handler stores that point when it is missing, while the add-new and settings
' handlers cast Tag directly and so need it to be set already. Icon opacity follows the slider
' live, but it is saved only when a drag that started on the slider ends.
Imports Microsoft.Win32
Imports AppGlobals
Namespace VDesktop
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The add-new panel hides the other two panels and moves the control box away from its home
    ''' point. For example, a Tag of (600, 0) places the box at (590, 10).
    ''' </summary>
    Private Sub ShowAddNewPanel(sender As Object, e As EventArgs) Handles btnAddNew.Click
        If Application.OpenForms.OfType(Of frmAbout).Any Then
            frmAbout.Close()
        End If

        If Application.OpenForms.OfType(Of frmenterkey).Any Then
            frmenterkey.Close()
        End If
        ' A Font is built from the icon font only on the first visit, so later clicks reuse the
        ' assigned fonts instead of making a new Font each time.
        If _fontsInitialized = False Then
            Dim f As New Font(AppState.iconfont.Font, 10)
            FlatStaticText1.Font = f
            FlatStaticText2.Font = f
            FlatStaticText3.Font = f
            FlatStaticText4.Font = f
            FlatStaticText5.Font = f
            FlatStaticText6.Font = f
            btnStartRec.Font = f
            btnOpenFolder.Font = f
            chkShowcursor.Font = f
            _fontsInitialized = True
        End If

        GroupPlayList.Visible = False
        GroupSetting.Visible = False
        GroupAddNew.Left = 175
        GroupAddNew.Top = 2
        GroupAddNew.Visible = True
        GroupAddNew.BringToFront()

        ' The same +10/-10 offset is used by the settings panel, so both panels place the control
        ' box in the same spot.
        GroupControlBox.Top = DirectCast(GroupControlBox.Tag, Point).Y + 10
        GroupControlBox.Left = DirectCast(GroupControlBox.Tag, Point).X - 10
        GroupControlBox.BackColor = Color.SteelBlue
        lblminimum.BackColor = Color.SteelBlue
        lblMaximum.BackColor = Color.SteelBlue
        lblclose.BackColor = Color.SteelBlue
        GroupControlBox.BringToFront()

    End Sub

    Private Sub ShowSettingsPanel(sender As Object, e As EventArgs) Handles btnSetting.Click
        Dim f As Font

        If Application.OpenForms.OfType(Of frmAbout).Any = True Then
            frmAbout.Close()
        End If


        If Application.OpenForms.OfType(Of frmenterkey).Any Then
            frmenterkey.Close()
        End If

        ' The checkbox fonts are assigned on the first visit only.
        If _settingFontsInitialized = False Then
            f = New Font(AppState.iconfont.Font, 10)
            chkautohide.Font = f
            chkautoplay.Font = f
            chkAutoStopVideo.Font = f
            chkAutoStopVidWndCover.Font = f
            chkRun.Font = f
            chkShowTrackbar.Font = f
            chkTransparentIcon.Font = f
        End If


        ' The flag is set outside the If block, which has the same effect as setting it inside.
        _settingFontsInitialized = True
        GroupPlayList.Visible = False
        GroupAddNew.Visible = False
        GroupSetting.Left = 175
        GroupSetting.Top = 2
        GroupSetting.Visible = True

        GroupSetting.BringToFront()

        GroupControlBox.Top = DirectCast(GroupControlBox.Tag, Point).Y + 10
        GroupControlBox.Left = DirectCast(GroupControlBox.Tag, Point).X - 10
        GroupControlBox.BackColor = Color.Sienna

        lblminimum.BackColor = Color.Sienna
        lblMaximum.BackColor = Color.Sienna
        lblclose.BackColor = Color.Sienna

        GroupControlBox.BringToFront()

    End Sub

    ''' <summary>
    ''' Unlike the other two panels, the playlist panel puts the control box back exactly on its Tag
    ''' point, with no offset.
    ''' </summary>
    Private Sub ShowPlayListPanel(sender As Object, e As EventArgs)
        If Application.OpenForms.OfType(Of frmAbout).Any Then
            frmAbout.Close()
        End If

        If Application.OpenForms.OfType(Of frmenterkey).Any Then
            frmenterkey.Close()
        End If

        GroupAddNew.Visible = False
        GroupSetting.Visible = False
        GroupPlayList.Left = 175
        GroupPlayList.Top = 2
        GroupPlayList.Visible = True

        GroupControlBox.BackColor = Color.CadetBlue
        lblminimum.BackColor = Color.CadetBlue
        lblMaximum.BackColor = Color.CadetBlue
        lblclose.BackColor = Color.CadetBlue
        GroupPlayList.BringToFront()
        GroupControlBox.BringToFront()

        ' If Tag cannot be cast to a Point, the exception marks it as missing, and the current
        ' location becomes the stored home point.
        Dim noTag As Boolean = False
        Try
            Dim pt As Point = DirectCast(GroupControlBox.Tag, Point)
        Catch ex As Exception
            noTag = True
        End Try

        If noTag Then
            GroupControlBox.Tag = GroupControlBox.Location
        Else
            GroupControlBox.Location = CType(GroupControlBox.Tag, Point)
        End If

        ' The list is rebuilt only when the files changed and ThumbnailThread is not running, so
        ' thumbnails still being loaded are never overlapped.
        If HasFileListChanged() Then
            If ThumbnailThread Is Nothing OrElse Not ThumbnailThread.IsAlive Then
                RefreshVideoList()
            End If
        End If

    End Sub

    Private Sub CheckActivation(sender As Object, e As EventArgs)
        If Application.OpenForms.OfType(Of frmAbout).Any Then

            frmAbout.Close()
        End If
        ' When the version is registered, the user gets a message. Otherwise the key-entry form
        ' opens, centred on this form.
        Select Case AppState.IsRegisteredVersion
            Case True
                AppState.ShowInfo("You have activated the full version.", Me)
            Case False
                frmenterkey.Show()
                AppState.CenterToOwner(frmenterkey, Me)
        End Select
    End Sub

    ''' <summary>
    ''' This handler and the three after it share one pattern: persist the checkbox state, save,
    ''' then copy it into AppState.
    ''' </summary>
    Private Sub SaveAutoStopWndCoverSetting(sender As Object)
        Select Case chkAutoStopVidWndCover.Checked
            Case False
                My.Settings.AutoStopVidWhenWNDCover = False
            Case True
                My.Settings.AutoStopVidWhenWNDCover = True
        End Select
        My.Settings.Save()
        AppState.AutoPauseVideo = chkAutoStopVidWndCover.Checked
    End Sub

    Private Sub SaveAutoPlaySetting(sender As Object)
        Select Case chkautoplay.Checked
            Case False
                My.Settings.AutoPlayVideo = False
            Case True
                My.Settings.AutoPlayVideo = True
        End Select
        My.Settings.Save()
        AppState.AutoPlayVideo = chkautoplay.Checked
    End Sub

    Private Sub SaveAutoHideSetting(sender As Object)
        Select Case chkautohide.Checked
            Case False
                My.Settings.AutoHideIcon = False
            Case True
                My.Settings.AutoHideIcon = True
        End Select
        My.Settings.Save()
        AppState.AutoHideIcon = chkautohide.Checked
    End Sub

    Private Sub SaveAutoStopVideoSetting(sender As Object)
        Select Case chkAutoStopVideo.Checked
            Case False
                My.Settings.AutoStopVideo = False
            Case True
                My.Settings.AutoStopVideo = True
        End Select
        My.Settings.Save()
        AppState.autostopvideo = chkAutoStopVideo.Checked
    End Sub

    Private Sub ApplyAutoRunSetting(sender As Object)
        ' While the high-priority label offers removal (its text contains "Remove" after the first
        ' character), auto-run cannot change. In that case chkRun is set back to checked and
        ' nothing else happens.
        If lblhighpriority.Text.IndexOf("Remove") > 0 Then
            AppState.ShowWarningMessage("Please remove high priority", Me)
            chkRun.Checked = True
            Exit Sub
        End If

        Select Case chkRun.Checked
            Case True
                ' The value runs the current executable with an "autostart" argument. Deleting it
                ' with False does not throw when the value is already absent.
                _autoRunKey.SetValue("VDesktop", Application.ExecutablePath & " autostart")
                lblpathAutoRun.Text = "Path: " & AppState.FormatPath(Application.ExecutablePath.ToString)
                lblhighpriority.Enabled = True
            Case False
                _autoRunKey.DeleteValue("VDesktop", False)
                lblpathAutoRun.Text = "Path: "
                lblhighpriority.Enabled = False
        End Select
    End Sub

    Private Sub ApplyTrackbarSetting(sender As Object)
        Select Case chkShowTrackbar.Checked
            Case False
                My.Settings.ShowTrackbar = False

                ' Without the trackbar, the list gets the freed space and grows from 315 to 399
                ' pixels, a difference of 84.
                ListBox1.Height = 399
            Case True
                My.Settings.ShowTrackbar = True

                ListBox1.Height = 315
        End Select
        My.Settings.Save()
        AppState.showtrackbar = chkShowTrackbar.Checked
        ' TrackbarShown is true only while this form is visible and the option is on.
        AppState.TrackbarShown = Me.Visible AndAlso chkShowTrackbar.Checked
        PTrackBar.Visible = chkShowTrackbar.Checked
        lblline.Visible = chkShowTrackbar.Checked
        lblresolution.Visible = chkShowTrackbar.Checked
    End Sub

    Private Sub SaveTransparentIconSetting(sender As Object)
        Select Case chkTransparentIcon.Checked
            Case False

                My.Settings.TransparentIcon = False
                ' With transparency off, 255 is used and is also written to the saved opacity.
                ' Turning transparency back on reads the slider again, not the old saved value.
                AppState.ValueTransparentIcon = 255

            Case True
                My.Settings.TransparentIcon = True
                AppState.ValueTransparentIcon = FlatTrackBar1.Value
        End Select
        My.Settings.ValueTransparentIcon = AppState.ValueTransparentIcon
        My.Settings.Save()
        ' The live icon is updated only when an icon object exists; the setting is saved either
        ' way.
        If AppState.iconObject IsNot Nothing Then
            AppState.iconObject.SetTransparentIcon(AppState.ValueTransparentIcon, False)
        End If

    End Sub

    Private Sub ApplyIconOpacity(sender As Object)
        ' The flag tells the mouse-up handler that the value changed during the drag. The new
        ' opacity is applied live, but only while transparency is enabled.
        _valueMoved = True
        AppState.ValueTransparentIcon = FlatTrackBar1.Value
        If AppState.iconObject IsNot Nothing AndAlso chkTransparentIcon.Checked Then
            AppState.iconObject.SetTransparentIcon(AppState.ValueTransparentIcon, False)
        End If
    End Sub

    Private Sub OnIconMouseUp(sender As Object, e As MouseEventArgs) Handles FlatTrackBar1.MouseUp
        ' Saving happens only when the press began on the slider and the value moved. This keeps a
        ' click without a drag from writing settings.
        If _valueMoved And _isPressed Then
            My.Settings.ValueTransparentIcon = AppState.ValueTransparentIcon
            My.Settings.Save()
        End If
        ' Both flags are cleared on every release, so the next drag starts fresh.
        _isPressed = False
        _valueMoved = False
    End Sub

    ''' <summary>
    ''' Marks that the press began on the slider.
    ''' </summary>
    Private Sub OnIconMouseDown(sender As Object, e As MouseEventArgs) Handles FlatTrackBar1.MouseDown
        _isPressed = True
    End Sub

    Private Sub ShowTooltip(sender As Object, e As EventArgs)
        ' A new tooltip is built only while the label is hidden. The text and position come from
        ' the sender's Name, placing the label 20 pixels below the button. Any other sender name
        ' keeps the previous text and position but still shows the label.
        If FlatLabel1.Visible = False Then
            Dim btn As FlatButton = CType(sender, FlatButton)
            If btn.Name = "btntooltipHighPriority" Then
                FlatLabel1.Text = "High priority will install the vdesktop service. " & vbCrLf & "This service is zero Impact on performance" & vbCrLf & "and make Vdesktop run before others when windows startup"
                FlatLabel1.Top = btntooltipHighPriority.Top + 20
            ElseIf btn.Name = "FlatButton1" Then
                FlatLabel1.Text = AppState.Translations("tooltipoption2").ToString
                FlatLabel1.Top = FlatButton1.Top + 20
            End If
            FlatLabel1.Visible = True
            FlatLabel1.BringToFront()
        End If
    End Sub

    Private Sub HideTooltip(sender As Object, e As EventArgs)
        ' Hiding only when visible makes repeated leave events harmless.
        If FlatLabel1.Visible Then
            FlatLabel1.Visible = False
        End If
    End Sub

End Class
End Namespace
