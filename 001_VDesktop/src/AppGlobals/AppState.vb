Namespace AppGlobals
    ''' <summary>
    ''' State shared by the main window and the player. A value the files read under two names is
    ''' held once; the second name forwards to it.
    ''' </summary>
    Public Module AppState
        Private Const MaxPathLength As Integer = 60
        Private ReadOnly ThemeBackColor As Color = Color.FromArgb(53, 58, 60)
        Private _statusForm As Form

        ' Filled by frmmain.PopulateEnglishStrings or PopulateVietnameseStrings.
        Public Translations As New Hashtable
        ' "freeware" or the text of license.lic, parsed by CheckLicense.
        Public License As String = "freeware"
        Public DefaultDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Public OSName As String = ""
        Public PathVideo As String
        Public NextVideoUrl As String
        Public ValueTransparentIcon As Integer = 255
        Public SlideshowSeconds As Integer
        Public IsRegisteredVersion As Boolean
        Public AutoPauseVideo As Boolean
        Public AutoHideIcon As Boolean
        Public AutoPlayVideo As Boolean
        Public AutoStopVideo As Boolean
        Public ShowTrackbar As Boolean
        Public IsMuted As Boolean
        Public PlayRequested As Boolean
        Public PlayAllowed As Boolean
        Public IsClosing As Boolean
        Public TrackbarShown As Boolean
        ' The last position of each video path, read from and written to tblData.dat.
        Public VideoPositions As New Hashtable
        Public CustomFonts As New VDesktop.CustomFont
        Public iconfont As New VDesktop.CustomFont
        Public HeaderStyle As New VDesktop.CustomFont
        Public LayeredWindow As OpacityEffects.WindowOpacity
        Public FormImgBackground As VDesktop.FormImgBackground
        Public NextFolderImage As Image = New Bitmap(1, 1)
        Public ChangeImage As Image = New Bitmap(1, 1)
        Public HomeImage As Image = New Bitmap(1, 1)
        Public iconObject As VDesktop.DesktopIcons

        Public Property cvlv9VdNDl As String
            Get
                Return License
            End Get
            Set(value As String)
                License = value
            End Set
        End Property

        Public Property tMPv3IUVej As Boolean
            Get
                Return IsRegisteredVersion
            End Get
            Set(value As Boolean)
                IsRegisteredVersion = value
            End Set
        End Property

        Public Property IsFullVersion As Boolean
            Get
                Return IsRegisteredVersion
            End Get
            Set(value As Boolean)
                IsRegisteredVersion = value
            End Set
        End Property

        ''' <summary>
        ''' The idle limit is the SecondIdleSystem setting itself; it is written to disk when the
        ''' settings are saved.
        ''' </summary>
        Public Property IdleSeconds As Integer
            Get
                Return My.Settings.SecondIdleSystem
            End Get
            Set(value As Integer)
                My.Settings.SecondIdleSystem = value
            End Set
        End Property

        Public Function ShowQuestionDialog(text As String, owner As Form) As MsgBoxResult
            Return CType(MessageBox.Show(owner, text, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question), MsgBoxResult)
        End Function

        Public Sub ShowMessage(text As String, owner As Form)
            MessageBox.Show(owner, text, Application.ProductName)
        End Sub

        Public Sub ShowInfo(text As String, owner As Form)
            MessageBox.Show(owner, text, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        Public Sub ShowWarningMessage(text As String, owner As Form)
            MessageBox.Show(owner, text, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Sub

        Public Sub ShowErrorMessage(text As String, owner As Form)
            MessageBox.Show(owner, text, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        ''' <summary>
        ''' Shows a note over the owner until HideStatusMessage, and lets it paint for the given
        ''' milliseconds before the caller goes on with work that blocks the window.
        ''' </summary>
        Public Sub ShowStatusMessage(text As String, milliseconds As Integer, owner As Form)
            HideStatusMessage()
            _statusForm = New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False,
                .Size = New Size(260, 60), .BackColor = ThemeBackColor}
            _statusForm.Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill,
                .TextAlign = ContentAlignment.MiddleCenter, .ForeColor = Color.White})
            CenterToOwner(_statusForm, owner)
            _statusForm.Show(owner)
            Dim shownUntil As Date = Date.Now.AddMilliseconds(milliseconds)
            Do
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop While Date.Now < shownUntil
        End Sub

        Public Sub HideStatusMessage()
            If _statusForm IsNot Nothing Then
                _statusForm.Close()
                _statusForm = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Places the form over the middle of its owner, or of the screen when there is no owner.
        ''' </summary>
        Public Sub CenterToOwner(form As Form, owner As Form)
            Dim area As Rectangle = If(owner Is Nothing, Screen.PrimaryScreen.WorkingArea, owner.Bounds)
            form.StartPosition = FormStartPosition.Manual
            form.Location = New Point(area.Left + (area.Width - form.Width) \ 2, area.Top + (area.Height - form.Height) \ 2)
        End Sub

        ''' <summary>
        ''' Gives the form the skin's background; a form shown for an owner is also owned by it and
        ''' placed over it.
        ''' </summary>
        Public Sub ChangeTheme(form As Form, owner As Form)
            form.BackColor = ThemeBackColor
            If owner IsNot Nothing Then
                form.Owner = owner
                CenterToOwner(form, owner)
            End If
        End Sub

        ''' <summary>
        ''' Shortens a path longer than the label holds to its root, "..." and its last folders, e.g.
        ''' "C:\...\Programs\VDesktop\Vdesktop.exe". A file name longer than that is cut from the left.
        ''' </summary>
        Public Function FormatPath(path As String) As String
            If path.Length <= MaxPathLength Then Return path
            Dim separators() As Char = {"\"c, "/"c}
            Dim head As String = path.Substring(0, path.IndexOfAny(separators) + 1)
            Dim tail As String = path.Substring(path.Length - (MaxPathLength - head.Length - 3))
            If tail.IndexOfAny(separators) > 0 Then tail = tail.Substring(tail.IndexOfAny(separators))
            Return head & "..." & tail
        End Function
    End Module
End Namespace
