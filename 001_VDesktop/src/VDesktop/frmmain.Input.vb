' Handles the main form's user input: it loads one of two translation tables, applies a language
' switch, limits numeric text boxes to digits, copies dropped .wmv/.mp4 files into the program
' folder and lists them, and drives seeking and play/pause. The trackbar handlers share three
' flags across a fixed order of events: MouseDown sets _isPressed and _pausePending, the first
' Scroll pauses the player, and MouseUp seeks and toggles playback again. Every player call first
' checks that a control named "mplayer" exists somewhere under VideoPlayer, so input does nothing
' when no player is loaded.
Imports System.IO
Imports VDesktop.ThumbnailGenerator

Namespace VDesktop
Partial Public Class frmmain
    Inherits Form

    ''' <summary>
    ''' Adds the Vietnamese text under the same 26 keys that PopulateEnglishStrings uses, so lookups
    ''' such as Translations("restartprogram") work whichever table was loaded.
    ''' </summary>
    Private Sub PopulateVietnameseStrings()
        AppGlobals.AppState.Translations.Add("showprogram", "Hiện chương trình")
        AppGlobals.AppState.Translations.Add("about", "Thông tin")

        AppGlobals.AppState.Translations.Add("exit", "Thoát")
        AppGlobals.AppState.Translations.Add("setting", "Cài đặt")
        AppGlobals.AppState.Translations.Add("option1", "Tự động phát video kế tiếp trong danh sách sau một khoảng thời gian")
        AppGlobals.AppState.Translations.Add("tooltipoption1", "Khoảng thời gian trên chỉ tính khi video ở trạng thái Play (đang phát). " & vbNewLine & _
                           "không tính ở trạng thái Paused (tạm dừng).")
        AppGlobals.AppState.Translations.Add("option2", "Tự động ẩn các Icon Desktop và Taskbar")

        AppGlobals.AppState.Translations.Add("option3", "Tự động chạy chương trình khi mở máy tính")

        AppGlobals.AppState.Translations.Add("option4", "Tự động kiểm tra cập nhật")
        AppGlobals.AppState.Translations.Add("option5", "Tự động dừng chạy video khi không tương tác với máy trong       giây (max 99)")
        AppGlobals.AppState.Translations.Add("option6", "Tự động ngưng chạy video khi có một hay nhiều cửa sổ bao phủ phần lớn màn hình")
        AppGlobals.AppState.Translations.Add("option7", "Hiện trackbar video")
        AppGlobals.AppState.Translations.Add("tooltipoption7", "Trackbar sẽ không cập nhật khi ẩn chương trình")
        AppGlobals.AppState.Translations.Add("tooltipoption2", "thu nhỏ tất cả các cửa sổ trên màn hình và chờ 6 giây")
        AppGlobals.AppState.Translations.Add("option8", "Làm trong suốt các icon Desktop")
        AppGlobals.AppState.Translations.Add("addnew", "Thêm mới")
        AppGlobals.AppState.Translations.Add("programrunning", "Chương trình đang chạy")
        AppGlobals.AppState.Translations.Add("copytodir", "Để các tập tin video (wmv,mp4) vào thư mục chương trình.")
        AppGlobals.AppState.Translations.Add("openfolder", "Mở thư mục...")
        AppGlobals.AppState.Translations.Add("btnregister", "Đăng ký")
        AppGlobals.AppState.Translations.Add("btnplaylist", "Danh sách")
        AppGlobals.AppState.Translations.Add("language", "Ngôn ngữ")
        AppGlobals.AppState.Translations.Add("restartprogram", "khởi động lại chương trình để thay đổi ngôn ngữ ?")
        ' This tooltip is in English in both tables.
        AppGlobals.AppState.Translations.Add("tooltiplocalvideodragdrop", "1. You can also drag and drop video files to the playlist" & vbNewLine & _
                           "2. if local video thumbnails is not show  in the playlist, please enable" & vbNewLine & _
                           " thumbnail preview in Windows Explorer" & vbNewLine & _
                           "3. press Del or right click item playlist to delete video.")
        AppGlobals.AppState.Translations.Add("workerwzero.MediaDesktop", "Vui lòng kiểm tra 'animate controls and elements inside windows' trong Control Panel\System and Security\System\Advanced system settings và Bật tính năng Aero (win 7)")
        AppGlobals.AppState.Translations.Add("titlewndrecorder", "Alax.Info Media Foundation Desktop Recorder (64-bit) // 1.0.0.32")
    End Sub

    Private Sub PopulateEnglishStrings()
        AppGlobals.AppState.Translations.Add("showprogram", "Show program")
        AppGlobals.AppState.Translations.Add("about", "About")
        AppGlobals.AppState.Translations.Add("exit", "Exit")
        AppGlobals.AppState.Translations.Add("setting", "Settings")
        AppGlobals.AppState.Translations.Add("option1", "Automatically play the next video in the list after a period of time")
        AppGlobals.AppState.Translations.Add("tooltipoption1", "The above period only counts when the video is playing, " & vbNewLine & _
                           "not in  paused state")
        AppGlobals.AppState.Translations.Add("option2", "Automatically hide icon Desktop and Taskbar")

        AppGlobals.AppState.Translations.Add("option3", "Start VDesktop on system startup")

        AppGlobals.AppState.Translations.Add("option4", "Automatically check for updates")
        AppGlobals.AppState.Translations.Add("option5", "Automatically stop playing video after      seconds idle system (max 99)")
        AppGlobals.AppState.Translations.Add("option6", "Automatically stop playing video when windows cover a large part of the screen")
        AppGlobals.AppState.Translations.Add("option7", "Show trackbar video")
        AppGlobals.AppState.Translations.Add("tooltipoption7", "Trackbar will not update when hiding the program ")
        AppGlobals.AppState.Translations.Add("tooltipoption2", "minimize all windows on the screen and wait for 6 second")
        AppGlobals.AppState.Translations.Add("option8", "Desktop icons transparency")
        AppGlobals.AppState.Translations.Add("addnew", "New video")
        AppGlobals.AppState.Translations.Add("programrunning", "The program is running")
        AppGlobals.AppState.Translations.Add("copytodir", "Copy video files (wmv,mp4) into the program folder.")
        AppGlobals.AppState.Translations.Add("openfolder", "Open folder...")
        AppGlobals.AppState.Translations.Add("btnregister", "Register")
        AppGlobals.AppState.Translations.Add("btnplaylist", "Playlist")
        AppGlobals.AppState.Translations.Add("language", "Language")
        AppGlobals.AppState.Translations.Add("restartprogram", "restart the program to change the language ?")
        AppGlobals.AppState.Translations.Add("tooltiplocalvideodragdrop", "1. You can also drag and drop video files to the playlist" & vbNewLine & _
                           "2. if local video thumbnails is not show  in the playlist, please enable" & vbNewLine & _
                           " thumbnail preview in Windows Explorer" & vbNewLine & _
                           "3. press Del or right click item playlist to delete video.")
        AppGlobals.AppState.Translations.Add("workerwzero.MediaDesktop", "from Start menu, search SystemPropertiesPerformance, open Visual Effects and check 'animate controls and elements inside windows'")
        AppGlobals.AppState.Translations.Add("titlewndrecorder", "Alax.Info Media Foundation Desktop Recorder (32-bit) // 1.0.0.33")
    End Sub

    ''' <summary>
    ''' cbolanguage.Tag holds the index of the language in effect, so nothing happens unless the
    ''' selection differs from it. Index 0 saves "en" and any other index saves "vi". For example,
    ''' with Tag "0" and index 1 chosen, a Yes answer stores "vi" and starts a new instance with the
    ''' "updatefinish" argument before this one closes.
    ''' </summary>
    Private Sub OnLanguageApplied(ByVal sender As Object, ByVal e As EventArgs)
        If cbolanguage.SelectedIndex <> Val(cbolanguage.Tag) Then
            If AppGlobals.AppState.ShowQuestionDialog(CStr(AppGlobals.AppState.Translations("restartprogram")), Me) = MsgBoxResult.Yes Then
                If cbolanguage.SelectedIndex = 0 Then
                    My.Settings.language = "en"
                Else
                    My.Settings.language = "vi"
                End If
                ' The setting is saved before the new process starts, so the relaunched instance
                ' reads the new language.
                My.Settings.Save()

                Me.Hide()
                Process.Start(Application.ExecutablePath, "updatefinish")
                Me.Close()

            Else
                ' Putting the selection back to the Tag index makes a repeat run of this method do
                ' nothing.
                cbolanguage.SelectedIndex = CInt(Val(cbolanguage.Tag))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets through backspace (code 8) and the digits '0'–'9' (codes 48–57). Any other typed
    ''' character is marked handled and never reaches the text box.
    ''' </summary>
    Private Sub OnDigitsKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress, txtBitratevideo.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub OnIdleSecondsChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Val reads only leading digits, so empty text gives 0 and "12a" gives 12.
        AppGlobals.AppState.IdleSeconds = CInt(Val(TextBox1.Text))
    End Sub

    ''' <summary>
    ''' When the mouse leaves the box, any value below 6 is replaced, including empty text, which
    ''' Val reads as 0. For example, "3" becomes "6".
    ''' </summary>
    Private Sub EnforceMinimumInterval(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.MouseLeave
        If Val(TextBox1.Text) < 6 Then
            TextBox1.Text = 6
        End If
    End Sub

    Private Sub RestoreSelectedItem(ByVal sender As Object, ByVal e As EventArgs)
        ' The saved index is applied only if it is not -1 and fits the list. A saved 5 with three
        ' items leaves the selection unchanged.
        If My.Settings.IndexItemSelected <> -1 And My.Settings.IndexItemSelected <= ListBox1.Items.Count - 1 Then
            ListBox1.SelectedIndex = My.Settings.IndexItemSelected
        End If
    End Sub

    ''' <summary>
    ''' For each dropped path, directories and files that are not .wmv/.mp4 are skipped. A file
    ''' whose name already exists in the startup folder is skipped entirely, so it is neither copied
    ''' nor added to the list again. For example, "C:\v\clip.mp4" is copied, and an item is added
    ''' with name "clip" and type "mp4".
    ''' </summary>
    Private Sub OnFilesDropped(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListBox1.DragDrop
        Dim vd() As String
        ' The FileDrop data is used as a String array of full paths. OnFilesDragEnter accepts only
        ' this format.
        vd = e.Data.GetData(DataFormats.FileDrop)
        For i As Integer = 0 To vd.Length - 1
            Dim _tempfile As String = vd(i)
            Dim attr As FileAttributes = File.GetAttributes(_tempfile)
            If (attr And FileAttributes.Directory) <> FileAttributes.Directory Then
                Dim fileName As String = Path.GetFileName(_tempfile)
                ' This takes the last four characters, e.g. "clip.mp4" gives ".mp4"; a shorter
                ' name is taken whole and does not match. The test is case-sensitive, so ".MP4"
                ' does not match.
                Dim token As String = Strings.Right(fileName, 4)
                If token = ".wmv" Or token = ".mp4" Then
                    If File.Exists(Application.StartupPath & "\" & fileName) Then Continue For
                    ' AllDialogs shows the copy progress and error dialogs. A cancelled or failed
                    ' copy is not caught here, so it leaves the loop.
                    My.Computer.FileSystem.CopyFile(_tempfile, Application.StartupPath & "\" & fileName, FileIO.UIOption.AllDialogs)
                Else
                    Continue For
                End If
                Dim thumbnail As Image
                Try
                    ' The 96×96 thumbnail comes from the source path, not from the copy. Any
                    ' exception falls back to _defaultThumbnail.
                    thumbnail = WindowsThumbnailProvider.GetThumbnail(_tempfile, 96, 96, ThumbnailOptions.None)

                Catch ex As Exception
                    thumbnail = Me._defaultThumbnail
                End Try

                ' Dropping the last four characters removes the extension, and Mid(token, 2)
                ' removes the dot.
                Me.ListBox1.Items.Add(New VideoItem(Mid(fileName, 1, fileName.Length - 4), thumbnail, Mid(token, 2)))
            End If
        Next
    End Sub

    Private Sub OnFilesDragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListBox1.DragEnter
        ' Unless Effect is set to Copy, the drop is refused and DragDrop never fires.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub


    ''' <summary>
    ''' The raw index is always saved. Indexes 0–4 map to 30, 45, 60, 90 and 120 seconds, and any
    ''' other index, such as -1, leaves SlideshowSeconds unchanged.
    ''' </summary>
    Private Sub OnSlideshowTimeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbotimeplayshow.SelectedIndexChanged
        My.Settings.timeslideshow = cbotimeplayshow.SelectedIndex
        Select Case cbotimeplayshow.SelectedIndex
            Case 0
                AppGlobals.AppState.SlideshowSeconds = 30
            Case 1
                AppGlobals.AppState.SlideshowSeconds = 45

            Case 2
                AppGlobals.AppState.SlideshowSeconds = 60

            Case 3
                AppGlobals.AppState.SlideshowSeconds = 90
            Case 4
                AppGlobals.AppState.SlideshowSeconds = 120


        End Select
    End Sub

    Private Sub OnTrackbarScroll(ByVal sender As Object, ByVal e As EventArgs) Handles CoolTrackBar1.Scroll
        ' _pausePending is set on mouse-down. The first Scroll after that calls
        ' PlayPausetoggleVideo(True) once, and clearing the flag stops later Scroll events from
        ' repeating it.
        _valueMoved = True
        If _pausePending Then
            If VideoPlayer.Controls.Find("mplayer", True).Length > 0 Then
                VideoPlayer.PlayPausetoggleVideo(True)
            End If
            _pausePending = False
        End If
    End Sub

    ''' <summary>
    ''' A seek happens only if a Scroll came during this press. The trackbar value is
    ''' integer-divided by 1000, so 65432 seeks to 65. PlayPausetoggleVideo(False) is the same call
    ''' the play/pause button makes. Both flags are reset whatever happened, but _pausePending is
    ''' not reset, so it stays set until the next Scroll.
    ''' </summary>
    Private Sub OnTrackbarMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles CoolTrackBar1.MouseUp
        If _valueMoved = True And _isPressed = True Then
            If VideoPlayer.Controls.Find("mplayer", True).Length > 0 Then
                VideoPlayer.setPositionVideo(CoolTrackBar1.Value \ 1000)
                VideoPlayer.PlayPausetoggleVideo(False)

            End If
        End If
        _isPressed = False
        _valueMoved = False
    End Sub

    ''' <summary>
    ''' These flags start the down, scroll, up sequence that OnTrackbarScroll and OnTrackbarMouseUp
    ''' rely on.
    ''' </summary>
    Private Sub OnTrackbarMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles CoolTrackBar1.MouseDown
        _isPressed = True
        _pausePending = True
    End Sub


    Private Sub OnPlayPauseClick(ByVal sender As Object, ByVal e As EventArgs) Handles picPlayPause.Click
        ' Controls.Find with True searches all nested child controls of VideoPlayer for the
        ' "mplayer" name.
        If VideoPlayer.Controls.Find("mplayer", True).Length > 0 Then
            VideoPlayer.PlayPausetoggleVideo(False)
        End If
    End Sub


    ''' <summary>
    ''' The icon is chosen from the state before the toggle: when muted, image 2 is shown, otherwise
    ''' image 3. IsMuted is flipped before SoundEnable is called.
    ''' </summary>
    Private Sub OnSoundToggled(ByVal sender As Object, ByVal e As EventArgs)
        If VideoPlayer.Controls.Find("mplayer", True).Length > 0 Then
            If AppGlobals.AppState.IsMuted Then
                picSound.BackgroundImage = ImageList1.Images(2)

            Else
                picSound.BackgroundImage = ImageList1.Images(3)

            End If
            AppGlobals.AppState.IsMuted = Not AppGlobals.AppState.IsMuted
            VideoPlayer.SoundEnable()
        End If
    End Sub

    Private Sub OnHomepageClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' Process.Start with a web address hands it to the system's default handler for that
        ' scheme.
        System.Diagnostics.Process.Start("http://www.product-home.example/")
    End Sub
End Class
End Namespace
