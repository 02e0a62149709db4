' Runs the main window's behaviour outside the designer: owner-drawn video list rows, a compact
' layout and a full-height docked layout, a timer that dims the window while the pointer is away,
' and an elevated helper that installs or removes a service. SaveWindowLayout records the compact
' sizes into CompactLayout the first time it runs and sets _isDocked; ToggleWindowLayout reads
' both to switch back. The dock paths (toggle, hide, autostart on show) all call SaveWindowLayout
' before PositionAtBottomRight. The hover timer ties window opacity to
' ListBox1.BeginUpdate/EndUpdate, so the two calls always come in pairs.
Imports System.Threading
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.IO
Imports System.Reflection
Imports AppGlobals

Namespace VDesktop
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any open key-entry form is closed before About is shown, and the theme is applied to About
    ''' with this form as the second argument.
    ''' </summary>
    Private Sub CloseEnterKeyAndShowAbout(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnabout.Click
        If Application.OpenForms.OfType(Of frmenterkey).Any Then
            frmenterkey.Close()
        End If
        frmAbout.Show()
        ChangeTheme(frmAbout, Me)
    End Sub

    Private Sub OnMeasureVideoItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        ' The fixed 110-pixel row fits the 100-pixel thumbnail drawn by OnDrawVideoItem plus its
        ' 5-pixel top and bottom margins.
        e.ItemHeight = 110
    End Sub

    Private Sub OnDrawVideoItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim item As VideoItem
        Dim textBrush As System.Drawing.Brush
        Dim itemLeft As Single
        Dim textTop As Single
        Dim textWidth As Single
        Dim textHeight As Single
        ' Index is -1 when there is no item to paint, and rows whose Picture is Nothing are
        ' skipped entirely, background included.
        If e.Index >= 0 Then
            item = CType(TryCast(sender, ListBox).Items.Item(e.Index), VideoItem)
            If item.Picture IsNot Nothing Then
                e.DrawBackground()

                ' The thumbnail is scaled to 100 pixels high with its aspect kept: a 320x180
                ' picture gives a scale of about 0.556 and a drawn width of about 178, placed 5
                ' pixels in from the row's corner.
                Dim ScaleToHeight As Single = 100.0F / item.Picture.Height
                Dim rect As New RectangleF(0, 0, item.Picture.Width, item.Picture.Height)

                Dim wid As Single = ScaleToHeight * item.Picture.Width
                Dim dest As New RectangleF(e.Bounds.Left + 5, e.Bounds.Top + 5, wid, 100)
                e.Graphics.DrawImage(item.Picture, dest, rect, GraphicsUnit.Pixel)

                ' The Selected bit is tested with a mask because State can combine several flags,
                ' such as Selected with Focus.
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    textBrush = SystemBrushes.HighlightText
                Else
                    textBrush = New SolidBrush(e.ForeColor)
                End If

                itemLeft = e.Bounds.Left
                textTop = e.Bounds.Top + 5
                textWidth = e.Bounds.Right - 5 - itemLeft
                textHeight = e.Bounds.Bottom - 5 - textTop
                ' The text always starts at x=200, to the right of the thumbnail area. For a row
                ' spanning top 0 to bottom 110, textTop is 5, the text box starts at y=15, and
                ' textHeight is 100.
                Dim textrect As New RectangleF(200, textTop + 10, textWidth, textHeight)

                e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

                ' The name and the type go on two lines in the same box.
                Dim text As String = item.Name + vbLf + item.typefile
                ' A 10-point font is made from CustomFont.Font for each row and disposed once the
                ' text is drawn.
                Using itemFont As New Font(CustomFont.Font, 10)
                    e.Graphics.DrawString(text, itemFont, textBrush, textrect)
                End Using
                ' Only the brush made for an unselected item is this method's to release.
                If (e.State And DrawItemState.Selected) <> DrawItemState.Selected Then textBrush.Dispose()
                e.DrawFocusRectangle()
            End If
        End If
    End Sub

    Private Sub ShowDragDropTooltip(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The guard keeps repeated events from resetting the text and z-order of a tooltip that is
        ' already showing.
        If Not tooltipPanelAddNew.Visible Then
            tooltipPanelAddNew.Text = CStr(Translations("tooltiplocalvideodragdrop"))
            tooltipPanelAddNew.Visible = True
            tooltipPanelAddNew.BringToFront()
        End If
    End Sub

    Private Sub HideAddNewTooltip(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tooltipPanelAddNew.Visible = False
    End Sub

    Private Sub PositionAtBottomRight()
        Dim x As Long
        Dim ys As Long
        ' A 2-pixel gap is left from the working area's right and bottom edges: with a right edge
        ' at 1920 and a width of 400, x is 1518.
        x = My.Computer.Screen.WorkingArea.Right - 2 - Me.Width
        ys = My.Computer.Screen.WorkingArea.Bottom - 2 - Me.Height
        Me.Location = New System.Drawing.Point(x, ys)
    End Sub

    Private Sub SaveWindowLayout()
        Dim wasVisible As Boolean
        ' Only the first call records the compact layout; later calls would otherwise overwrite it
        ' with the full-height values that ToggleWindowLayout reads back.
        If Not CompactLayout.ContainsKey("Me.height") Then
            CompactLayout.Add("Me.height", Me.Height)
            CompactLayout.Add("Me.width", Me.Width)
            CompactLayout.Add("GroupPlayList.top", GroupPlayList.Top)
            CompactLayout.Add("GroupPlayList.left", GroupPlayList.Left)
            CompactLayout.Add("GroupPlayList.height", GroupPlayList.Height)
            CompactLayout.Add("GroupPlayList.width", GroupPlayList.Width)
            CompactLayout.Add("ListBox1.width", ListBox1.Width)
            CompactLayout.Add("ListBox1.height", ListBox1.Height)
            CompactLayout.Add("PTrackBar.top", PTrackBar.Top)
            CompactLayout.Add("lblline.top", lblline.Top)
            CompactLayout.Add("lblresolution.top", lblresolution.Top)
            CompactLayout.Add("GroupControlBox.left", GroupControlBox.Left)
        End If

        ' The form is hidden while the layout is suspended, so the intermediate sizes are not
        ' painted.
        If Me.Visible Then
            Me.Visible = False
            wasVisible = True
        End If
        Me.SuspendLayout()

        ShowPlayListPanel(Nothing, Nothing)

        ' Full height is the primary screen's working-area height. For 1040, the list is 940 high,
        ' the track bar top is 990, lblline is at 970 and lblresolution at 976.
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Me.Width = GroupPlayList.Width
        GroupPlayList.Top = 0
        GroupPlayList.Left = 0
        GroupPlayList.Height = Me.Height

        ListBox1.Height = Me.Height - 100
        PTrackBar.Top = GroupPlayList.Height - 50
        lblline.Top = PTrackBar.Top - 20
        lblresolution.Top = PTrackBar.Top - 14
        ' The control box is pinned to the right edge of the playlist group, which now fills the
        ' window's width.
        GroupControlBox.Left = GroupPlayList.Width - GroupControlBox.Width
        GroupControlBox.BringToFront()
        ' ToggleWindowLayout and OnHideClick read this flag to tell that the full-height layout
        ' is active.
        _isDocked = True
        Me.ResumeLayout()
        If wasVisible Then
            Me.Visible = True
        End If
    End Sub

    Private Sub ToggleWindowLayout(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMaximum.Click
        ' Restores the saved compact layout if the full-height one is active, otherwise switches to
        ' full height.
        If _isDocked Then
            ' The hover timer is stopped first so it cannot change opacity or refresh the list
            ' while the layout is rebuilt.
            tmrdetectposmouse.Stop()
            ' The key exists whenever _isDocked is true, because SaveWindowLayout stores it before
            ' it sets the flag.
            If CompactLayout.ContainsKey("Me.height") Then
                Me.Visible = False
                Me.SuspendLayout()
                Me.Height = CInt(CompactLayout("Me.height"))
                Me.Width = CInt(CompactLayout("Me.width"))
                GroupPlayList.Top = CInt(CompactLayout("GroupPlayList.top"))
                GroupPlayList.Left = CInt(CompactLayout("GroupPlayList.left"))
                GroupPlayList.Height = CInt(CompactLayout("GroupPlayList.height"))
                ' The widths of GroupPlayList and ListBox1 are not restored, because the
                ' full-height layout never changes them.
                ListBox1.Height = CInt(CompactLayout("ListBox1.height"))

                PTrackBar.Top = CInt(CompactLayout("PTrackBar.top"))
                lblline.Top = CInt(CompactLayout("lblline.top"))
                lblresolution.Top = CInt(CompactLayout("lblresolution.top"))
                GroupControlBox.Left = CInt(CompactLayout("GroupControlBox.left"))
                GroupControlBox.BringToFront()
                _isDocked = False

                ChangeTheme(Me, Nothing)
                Me.ResumeLayout()
                Me.Visible = True
                tmrdetectposmouse.Stop()
            End If
        Else
            ' The hover timer runs only while the full-height layout is active.
            SaveWindowLayout()
            PositionAtBottomRight()
            tmrdetectposmouse.Start()
        End If
    End Sub

    Private Sub OnMouseHoverTick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pt As Point
        pt = Me.PointToClient(MousePosition)
        ' The client-space point is compared with the form's outer Size, so the test covers a
        ' 0-based box the size of the whole window.
        If pt.X < Size.Width Then
            pt = Me.PointToClient(MousePosition)
            If pt.X > -1 Then
                pt = Me.PointToClient(MousePosition)
                If pt.Y < Size.Height Then
                    pt = Me.PointToClient(MousePosition)
                    If pt.Y > -1 Then
                        ' Only ticks with the pointer inside are counted. Leaving does not reset
                        ' the count, so every fifth inside tick checks the file list.
                        _hoverTicks += 1
                        If _hoverTicks >= 5 Then
                            _hoverTicks = 0
                            If HasFileListChanged() Then
                                ' Skips the refresh while the thumbnail thread is still running.
                                If ThumbnailThread IsNot Nothing Then
                                    ' Returning here also skips the opacity restore below, so the
                                    ' window stays dimmed until a later tick.
                                    If ThumbnailThread.IsAlive Then
                                        Exit Sub
                                    End If
                                End If
                                RefreshVideoList()
                            End If
                        End If

                        ' Opacity switches between 255 (full) and 100 (dimmed). EndUpdate runs
                        ' only when returning from 100, which matches the BeginUpdate made when
                        ' dimming.
                        If _windowOpacity.GetOpacity() = 100 Then
                            _windowOpacity.SetOpacity(255, False)
                            ListBox1.EndUpdate()
                        End If
                        Exit Sub
                    End If
                End If
            End If
        End If

        If Me.Visible And _windowOpacity.GetOpacity() = 255 Then
            ListBox1.BeginUpdate()
            _windowOpacity.SetOpacity(100, False)
        End If
    End Sub

    Private Sub OnHideClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Hiding while compact also switches to the docked layout, so the window reappears docked
        ' at the bottom right.
        Me.Hide()
        If Not _isDocked Then
            SaveWindowLayout()
            PositionAtBottomRight()
        End If
        ' The worker is started only when a MediaDesktop form is open and the worker is idle.
        ' RunWorkerAsync throws if the worker is already busy.
        If Not Application.OpenForms.OfType(Of MediaDesktop).Any OrElse VideoPlayer.BackgroundWorker1.IsBusy Then
            Exit Sub
        End If
        VideoPlayer.BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub OnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub OnFormShown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' An autostarted window is arranged hidden in the docked layout. The tag is then cleared
        ' so this applies only to that start.
        If Me.Tag = "autostart" Then
            Me.Visible = False
            SaveWindowLayout()
            PositionAtBottomRight()
            Me.Tag = ""
        End If
    End Sub

    Private Sub ToggleServiceInstall(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblhighpriority.Click
        ' The flag blocks a second click while the helper process is still being waited on.
        If _installInProgress Then
            Exit Sub
        End If
        _installInProgress = True
        Try
            Dim patharguments As String = Path.GetDirectoryName(New Uri(Assembly.GetExecutingAssembly.CodeBase).LocalPath) & "\vdesktopservice.exe"
            Dim info As New ProcessStartInfo(patharguments)

            info.WindowStyle = ProcessWindowStyle.Hidden
            info.UseShellExecute = True

            Dim install As Boolean
            ' The "runas" verb asks for elevation and only works with UseShellExecute on, which is
            ' set above.
            info.Verb = "runas"
            ' The label texts start with spaces, so "Remove" is found at index 7 and the test is
            ' greater than 0. A text that begins with "Remove" would pick install.
            If lblhighpriority.Text.IndexOf("Remove") > 0 Then
                ShowStatusMessage("removing service...", 200, Me)
                info.Arguments = "/u"
                install = False
            Else
                ShowStatusMessage("installing service...", 200, Me)
                info.Arguments = "/i"
                install = True
            End If
            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(info)
            ' The process gets up to 15 seconds. Kill's exceptions, such as for a process that has
            ' already exited, are ignored.
            p.WaitForExit(15000)
            Try
                p.Kill()
            Catch ex As Exception
            End Try

            ' Success is judged by querying the installed services, not by the helper's exit code.
            If install Then
                If IsServiceInstalled() Then
                    lblhighpriority.Text = "       Remove high priority"
                    ' After a successful install, the "VDesktop" value is removed from the
                    ' auto-run key. False means no error is raised if the value is absent.
                    _autoRunKey.DeleteValue("VDesktop", False)
                Else
                    lblhighpriority.Text = "       Set high priority"
                    ShowErrorMessage("Install failed. please try agian", Me)
                End If
            Else
                If IsServiceInstalled() Then
                    lblhighpriority.Text = "       Remove high priority"
                    ShowErrorMessage("Remove failed. please try agian", Me)
                Else
                    lblhighpriority.Text = "       Set high priority"
                    ' After a successful removal, auto-run is unchecked, its path label is cleared
                    ' and the priority button is disabled.
                    chkRun.SetChecked(False)
                    lblpathAutoRun.Text = "Path: "
                    lblhighpriority.Enabled = False
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(ex.Message, Me)
        End Try
        ' This runs after both success and a caught exception, so the status message and the guard
        ' are always cleared.
        HideStatusMessage()
        _installInProgress = False
    End Sub

    Private Function IsServiceInstalled() As Boolean
        ' Every service is listed and the name is compared exactly with "vdesktopservice".
        For Each service As ServiceController In ServiceController.GetServices()
            If service.ServiceName = "vdesktopservice" Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub OnVersionCheckTick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Nothing happens until BackgroundThread exists and has finished. Timer2 is then stopped,
        ' so the warning is shown at most once.
        If BackgroundThread IsNot Nothing AndAlso Not BackgroundThread.IsAlive Then
            If Not IsRegisteredVersion Then
                ShowWarningMessage("unregister version", Me)
            End If
            Timer2.Stop()
        End If
    End Sub

End Class
End Namespace
