' Manages a playlist of the .mp4 and .wmv files in the application's startup folder, shown in
' ListBox1, and hands playback to a MediaDesktop window. RefreshVideoList fills the list with
' default thumbnails, then starts ThumbnailThread running LoadThumbnails, which replaces each
' image by position using its own folder enumeration. A tray click shows the form again and
' rebuilds the list only when the count of unlocked video files no longer matches the list and no
' thumbnail pass is running. A double-click either arms Timer1, whose tick creates the player, or
' switches the video in the open player. Shutdown saves the idle seconds and the per-video
' positions, the latter as a binary-serialized Hashtable under the user's application data folder.
Imports System.Collections.Generic
Imports System.IO
Imports Microsoft.Win32
Imports VDesktop.frmmain

Namespace VDesktop
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    Private myMemory As clsMemory
    ''' <summary>
    ''' Runs on ThumbnailThread and enumerates the folder again instead of reading ListBox1, so an
    ''' image lands on the right item only while the directory listing matches the one
    ''' RefreshVideoList used.
    ''' </summary>
    Private Sub LoadThumbnails()
        Dim extensions As New List(Of String)
        extensions = New List(Of String)({".mp4", ".wmv"})
        ' EndsWith is case-sensitive here, so a file named "clip.MP4" is neither listed nor
        ' counted.
        Dim files = From f In Directory.GetFiles(Application.StartupPath, "*.*", SearchOption.TopDirectoryOnly)
                    Where extensions.Any(Function(x) f.EndsWith(x))
        Dim index As Int16 = 0
        For Each item In files
            Dim thumb As Image
            Try
                ' Any failure to get a 128x128 shell thumbnail falls back to the shared default
                ' image, so every item still gets one.
                thumb = ThumbnailGenerator.WindowsThumbnailProvider.GetThumbnail(
               item, 128, 128, ThumbnailGenerator.ThumbnailOptions.None)
            Catch ex As Exception
                thumb = _defaultThumbnail
            End Try
            SetItemImageSafe(index, thumb, ListBox1)
            index += 1
        Next item
    End Sub

#Disable Warning IDE1006 ' Estilos de nombres
    Private Sub HandleTrayClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon.MouseClick
#Enable Warning IDE1006 ' Estilos de nombres
        ' Setting TopMost around Show brings the form to the front without leaving it always on
        ' top.
        Me.TopMost = True
        Me.Show()
        Me.TopMost = False
        If HasFileListChanged() Then
            ' The refresh is skipped while a thumbnail pass is still running, because
            ' RefreshVideoList clears the items that thread is assigning images to by index.
            If ThumbnailThread Is Nothing OrElse Not ThumbnailThread.IsAlive Then
                RefreshVideoList()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets IsClosing first, then wraps each cleanup step in its own Try, so one failing step does
    ''' not stop the later ones.
    ''' </summary>
    Private Sub HandleShutdown(sender As System.Object, e As System.EventArgs)
        AppGlobals.AppState.IsClosing = True

        Try
            ' ThumbnailThread stays Nothing until the list has been refreshed once; the empty Catch
            ' covers that case.
            If ThumbnailThread.IsAlive Then ThumbnailThread.Abort()
        Catch
        End Try

        Try
            If AppGlobals.AppState.LayeredWindow IsNot Nothing Then
                DropLayered(AppGlobals.AppState.LayeredWindow)
                AppGlobals.AppState.LayeredWindow = Nothing
            End If
        Catch
        End Try

        Try
            If AppGlobals.AppState.FormImgBackground IsNot Nothing Then
                AppGlobals.AppState.FormImgBackground.DisposeImageOf()
                AppGlobals.AppState.FormImgBackground = Nothing
            End If
        Catch
        End Try

        If VideoPlayer IsNot Nothing Then
            VideoPlayer.Close()
            VideoPlayer = Nothing
        End If
        ' Removing the handler from the static SystemEvents event stops it from keeping a
        ' reference to the closed form.
        RemoveHandler SystemEvents.PowerModeChanged, AddressOf OnPowerModeChanged
        NotifyIcon.Icon = Nothing

        My.Settings.SecondIdleSystem = AppGlobals.AppState.IdleSeconds
        My.Settings.Save()
        Try
            ' A failure here is ignored so that the remaining image disposals still run.
            SaveHashtable("tblData.dat", AppGlobals.AppState.VideoPositions)
        Catch ex As Exception
        End Try

        ' These three images are disposed without Nothing checks, so they must have been loaded
        ' before shutdown.
        AppGlobals.AppState.NextFolderImage.Dispose()
        AppGlobals.AppState.ChangeImage.Dispose()
        AppGlobals.AppState.HomeImage.Dispose()
        myMemory = Nothing
    End Sub
#Disable Warning IDE1006 ' Estilos de nombres
    Public Sub StopFormMedia()
#Enable Warning IDE1006 ' Estilos de nombres
        ' If VideoPlayer is already Nothing, the Close call throws and the error is swallowed, so
        ' repeated calls are harmless.
        Try
            VideoPlayer.Close()
            VideoPlayer = Nothing
        Catch ex As Exception
        End Try
    End Sub

#Disable Warning IDE1006 ' Estilos de nombres
    Public Sub Timer1_Tick(sender As System.Object, e As System.EventArgs)
#Enable Warning IDE1006 ' Estilos de nombres
        ' Mono's Process.Responding is always False, so it is asked only on .NET.
        If Type.GetType("Mono.Runtime") Is Nothing AndAlso Not Process.GetCurrentProcess().Responding Then
            Return
        End If

        ' The timer works as a one-shot: it stops itself and creates the player only when no
        ' MediaDesktop is open, and it keeps ticking as long as one is.
        If Not Application.OpenForms.OfType(Of MediaDesktop).Any Then
            GetTimer1().Stop()
            GetTimer1().Enabled = False

            VideoPlayer = New MediaDesktop()
            ' The "autostart" tag is set on the first player after an automatic start only,
            ' because the flag is cleared here.
            If StartedAutomatically = True Then
                StartedAutomatically = False
                VideoPlayer.Tag = "autostart"
            End If
            VideoPlayer.Startmedia()
        End If
    End Sub

#Disable Warning IDE1006 ' Estilos de nombres
    Private Sub OnVideoSelected(sender As System.Object, e As System.EventArgs) Handles ListBox1.DoubleClick
#Enable Warning IDE1006 ' Estilos de nombres
        Dim video As VideoItem
        If ListBox1.SelectedIndex = -1 Then Return
        video = CType(ListBox1.Items(ListBox1.SelectedIndex), VideoItem)
        ' Rebuilds the path from the name and stored extension. For example, "clip.mp4" is stored
        ' as Name "clip" and typefile "mp4" and becomes StartupPath\clip.mp4.
        Dim videoPath As String = Application.StartupPath + "\" + video.Name + "." + video.typefile
        ' With no player open, the selection and URL are persisted and NextVideoUrl is set for
        ' Timer1_Tick to start. Otherwise only the index is saved and the open player switches
        ' video.
        If Not Application.OpenForms.OfType(Of MediaDesktop).Any Then
            My.Settings.IndexItemSelected = ListBox1.SelectedIndex
            My.Settings.URLVIDEO = videoPath
            My.Settings.Save()

            AppGlobals.AppState.NextVideoUrl = videoPath
            GetTimer1().Enabled = True

            GetTimer1().Start()
        Else

            My.MySettings.Default.IndexItemSelected = ListBox1.SelectedIndex
            My.MySettings.Default.Save()

            VideoPlayer.ChangeVideo(videoPath)
        End If

    End Sub
    Private Sub HandleLoad(sender As System.Object, e As System.EventArgs)
        Me.Hide()
        ' The window layout is saved before the form is moved to the bottom-right corner, and only
        ' when it is not docked.
        If Not _isDocked Then
            SaveWindowLayout()
            PositionAtBottomRight()
        End If

        If Application.OpenForms.OfType(Of MediaDesktop).Any Then
            ' RunWorkerAsync throws if the worker is already busy, hence the check.
            If Not VideoPlayer.BackgroundWorker1.IsBusy Then
                VideoPlayer.BackgroundWorker1.RunWorkerAsync()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only files that can be opened for reading are counted, so a video still being written is
    ''' left out. A folder with the same count but different files is reported as unchanged.
    ''' </summary>
    Private Function HasFileListChanged() As Boolean
        Dim index As Int16 = 0
        Dim extensions As New List(Of String)
        extensions = New List(Of String)({".mp4", ".wmv"})
        Dim listnew = From f In Directory.GetFiles(Application.StartupPath, "*.*", SearchOption.TopDirectoryOnly)
                      Where extensions.Any(Function(x) f.EndsWith(x))
        For Each item In listnew
            Dim file As New FileInfo(item)
            If Not IsFileLocked(file) Then
                index += 1
            End If
        Next
        If Not index = ListBox1.Items.Count Then
            Return True
        Else
            Return False
        End If

    End Function
    Public Function IsFileLocked(file As FileInfo) As Boolean
        Dim stream As FileStream = Nothing
        Try
            ' Opening with FileShare.Read fails with IOException when another process holds write
            ' access. Other exception types propagate to the caller.
            stream = file.Open(FileMode.Open, FileAccess.Read, FileShare.Read)
        Catch ex As IOException
            Return True
        Finally
            If stream IsNot Nothing Then
                stream.Close()
            End If
        End Try

        Return False
    End Function
    Private Sub HandleVisibleChanged(sender As Object, e As EventArgs)
        ' The trackbar flag follows the checkbox only while the form is visible, and mouse
        ' detection runs only when the form is both visible and docked.
        If Me.Visible Then
            AppGlobals.AppState.TrackbarShown = chkShowTrackbar.IsChecked()
            If _isDocked Then
                GetDetectMouseTimer().Start()
            End If
        Else
            AppGlobals.AppState.TrackbarShown = False
            GetDetectMouseTimer().Stop()
        End If
    End Sub
    Private Sub SaveHashtable(filename As String, ByRef obj As Hashtable)
        Dim path As String
        Dim fstream As IO.FileStream
        ' Writes under the ApplicationData\VDesktop folder, creating it if needed.
        path = String.Concat(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "\VDesktop")
        If Not Directory.Exists(path) Then
            Directory.CreateDirectory(path)
        End If
        path = String.Concat(path, "\", filename)
        ' The existing file is deleted first because FileMode.CreateNew throws when the file
        ' already exists.
        If IO.File.Exists(path) Then
            IO.File.Delete(path)

        End If
        fstream = New IO.FileStream(path, System.IO.FileMode.CreateNew)
        Dim bformatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        bformatter.Serialize(fstream, obj)
        fstream.Close()
    End Sub
#Disable Warning IDE1006 ' Estilos de nombres
    Public Sub LoadHashtable(filename As String, ByRef obj As Hashtable)
#Enable Warning IDE1006 ' Estilos de nombres
        ' Reads from DefaultDataPath\VDesktop, which matches SaveHashtable's location only when
        ' DefaultDataPath is the ApplicationData folder.
        Dim c As String = String.Concat(AppGlobals.AppState.DefaultDataPath, "\VDesktop\", filename)
        Dim fstream As IO.FileStream
        If IO.File.Exists(c) Then
            fstream = New IO.FileStream(c, System.IO.FileMode.Open)
            Try
                Dim b As System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                b = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                obj = CType(b.Deserialize(fstream), Hashtable)
            Catch
                ' On a bad file, the stream is closed so the file can be deleted, and obj is
                ' cleared, so obj must not be Nothing. Closing again in Finally is harmless.
                fstream.Close()
                obj.Clear()
                IO.File.Delete(c)
            Finally
                fstream.Close()
            End Try
        End If
    End Sub

    Private Sub RefreshVideoList()
        ListBox1.Items.Clear()
        Dim extensions As New List(Of String)
        extensions = New List(Of String)({".mp4", ".wmv"})
        Dim Folder As String
        Folder = Application.StartupPath
        Dim files = From f In Directory.GetFiles(Folder, "*.*", SearchOption.TopDirectoryOnly)
                    Where extensions.Any(Function(x) f.EndsWith(x))
        For Each item In files
            ' The +1 drops the path separator after the folder. The next line drops the last four
            ' characters, which fits both allowed extensions.
            Dim file = item.Substring(Folder.Length + 1)
            file = file.Substring(0, file.Length - 4)

            Me.ListBox1.Items.Add(New VideoItem(file, _defaultThumbnail, Mid(IO.Path.GetExtension(item), 2)))
        Next item
        ' Each refresh starts a new thumbnail pass over the items just added.
        ThumbnailThread = New Threading.Thread(AddressOf LoadThumbnails)
        ThumbnailThread.Start()

    End Sub
    ''' <summary>
    ''' The name must match an embedded resource's manifest name for a stream to be returned.
    ''' </summary>
    Private Function LoadIcon(ByVal icono As String) As Icon
        Return New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(icono))
    End Function
    Private Function LoadImage(ByVal img As String) As Image
        Return New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(img))
    End Function
    Private Sub OpenAppFolder(sender As System.Object, e As System.EventArgs)
        System.Diagnostics.Process.Start(Application.StartupPath)
    End Sub

End Class
End Namespace
