Imports System.Runtime.InteropServices
Imports System.Timers
Imports System.ServiceProcess
Imports System.ComponentModel
Imports Microsoft.Win32

Namespace VDesktop
Partial Public Class frmmain
    Inherits System.Windows.Forms.Form

    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents GroupPlayList As FlatGroupBox
    Friend WithEvents btnRegister As FlatButton
    Friend WithEvents btnAddNew As FlatButton
    Friend WithEvents btnSetting As FlatButton
    Friend WithEvents GroupAddNew As FlatGroupBox
    Friend WithEvents PTrackBar As System.Windows.Forms.Panel
    Friend WithEvents lbldurationmedia As System.Windows.Forms.Label
    Friend WithEvents picPlayPause As System.Windows.Forms.PictureBox
    Friend WithEvents picSound As System.Windows.Forms.PictureBox
    Friend WithEvents CoolTrackBar1 As VDesktop.CoolTrackBar
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents GroupSetting As FlatGroupBox
    Friend WithEvents cbotimeplayshow As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbolanguage As System.Windows.Forms.ComboBox
    Friend WithEvents btnPlaylist As FlatButton
    Friend WithEvents FlatGroupBox1 As FlatGroupBox
    Friend WithEvents chkAutoStopVidWndCover As CheckBoxControl
    Friend WithEvents chkautoplay As CheckBoxControl
    Friend WithEvents chkautohide As CheckBoxControl
    Friend WithEvents chkAutoStopVideo As CheckBoxControl
    Friend WithEvents chkRun As CheckBoxControl
    Friend WithEvents chkShowTrackbar As CheckBoxControl
    Friend WithEvents FlatTrackBar1 As TrackBarControl
    Friend WithEvents chkTransparentIcon As CheckBoxControl
    Friend WithEvents FlatLabel1 As FlatToolTipLabel
    Friend WithEvents FlatButton1 As FlatButton
    Friend WithEvents FormSkin1 As FormSkin
    Friend WithEvents lblresolution As System.Windows.Forms.Label
    Friend WithEvents btnabout As FlatButton
    Friend WithEvents lblline As System.Windows.Forms.Label
    Friend WithEvents FlatButton5 As FlatButton
    Friend WithEvents tooltipPanelAddNew As FlatToolTipLabel
    Friend WithEvents tmrdetectposmouse As System.Windows.Forms.Timer
    Friend WithEvents GroupControlBox As FlatGroupBox
    Friend WithEvents lblMaximum As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmain))
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon(Me._components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me._components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me._components)
        Me.tmrdetectposmouse = New System.Windows.Forms.Timer(Me._components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me._components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.FormSkin1 = New FormSkin
        Me.GroupAddNew = New FlatGroupBox
        Me.FlatStaticText4 = New FlatStaticText
        Me.FlatStaticText3 = New FlatStaticText
        Me.FlatStaticText1 = New FlatStaticText
        Me.btnStartRec = New FlatButton
        Me.btnOpenFolder = New FlatButton
        Me.txtBitratevideo = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkShowcursor = New CheckBoxControl
        Me.cbofps = New System.Windows.Forms.ComboBox
        Me.tooltipPanelAddNew = New FlatToolTipLabel
        Me.FlatButton5 = New FlatButton
        Me.FlatStaticText2 = New FlatStaticText
        Me.FlatStaticText5 = New FlatStaticText
        Me.FlatStaticText6 = New FlatStaticText
        Me.GroupSetting = New FlatGroupBox
        Me.btntooltipHighPriority = New FlatButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblhighpriority = New System.Windows.Forms.Label
        Me.lblpathAutoRun = New System.Windows.Forms.Label
        Me.cbotimeplayshow = New System.Windows.Forms.ComboBox
        Me.FlatButton1 = New FlatButton
        Me.FlatLabel1 = New FlatToolTipLabel
        Me.FlatTrackBar1 = New TrackBarControl
        Me.chkTransparentIcon = New CheckBoxControl
        Me.chkShowTrackbar = New CheckBoxControl
        Me.chkRun = New CheckBoxControl
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.chkAutoStopVideo = New CheckBoxControl
        Me.chkautohide = New CheckBoxControl
        Me.chkautoplay = New CheckBoxControl
        Me.chkAutoStopVidWndCover = New CheckBoxControl
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbolanguage = New System.Windows.Forms.ComboBox
        Me.FlatButton4 = New FlatButton
        Me.GroupPlayList = New FlatGroupBox
        Me.lblline = New System.Windows.Forms.Label
        Me.lblresolution = New System.Windows.Forms.Label
        Me.PTrackBar = New System.Windows.Forms.Panel
        Me.lbldurationmedia = New System.Windows.Forms.Label
        Me.picPlayPause = New System.Windows.Forms.PictureBox
        Me.picSound = New System.Windows.Forms.PictureBox
        Me.CoolTrackBar1 = New CoolTrackBar
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.GroupControlBox = New FlatGroupBox
        Me.lblMaximum = New System.Windows.Forms.Label
        Me.lblminimum = New System.Windows.Forms.Label
        Me.lblclose = New System.Windows.Forms.Label
        Me.btnabout = New FlatButton
        Me.FlatGroupBox1 = New FlatGroupBox
        Me.btnPlaylist = New FlatButton
        Me.btnRegister = New FlatButton
        Me.btnAddNew = New FlatButton
        Me.btnSetting = New FlatButton
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FormSkin1.SuspendLayout()
        Me.GroupAddNew.SuspendLayout()
        Me.GroupSetting.SuspendLayout()
        Me.GroupPlayList.SuspendLayout()
        Me.PTrackBar.SuspendLayout()
        CType(Me.picPlayPause, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CoolTrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControlBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'NotifyIcon
        '
        Me.NotifyIcon.Text = "NotifyIcon"
        Me.NotifyIcon.Visible = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "icons8-Pause Button-50.png")
        Me.ImageList1.Images.SetKeyName(1, "icons8-Circled Play-64.png")
        Me.ImageList1.Images.SetKeyName(2, "icons8-Mute-26.png")
        Me.ImageList1.Images.SetKeyName(3, "icons8-Audio-26.png")
        '
        'tmrdetectposmouse
        '
        Me.tmrdetectposmouse.Interval = 200
        '
        'Timer2
        '
        Me.Timer2.Interval = 500
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.AliceBlue
        Me.PictureBox1.Location = New System.Drawing.Point(1148, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(523, 39)
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'FormSkin1
        '
        Me.FormSkin1.BackColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.FormSkin1.BaseColor = System.Drawing.Color.Transparent
        Me.FormSkin1.BorderColor = System.Drawing.Color.Firebrick
        Me.FormSkin1.Controls.Add(Me.GroupAddNew)
        Me.FormSkin1.Controls.Add(Me.GroupSetting)
        Me.FormSkin1.Controls.Add(Me.FlatButton4)
        Me.FormSkin1.Controls.Add(Me.GroupPlayList)
        Me.FormSkin1.Controls.Add(Me.GroupControlBox)
        Me.FormSkin1.Controls.Add(Me.btnabout)
        Me.FormSkin1.Controls.Add(Me.FlatGroupBox1)
        Me.FormSkin1.Controls.Add(Me.btnPlaylist)
        Me.FormSkin1.Controls.Add(Me.btnRegister)
        Me.FormSkin1.Controls.Add(Me.btnAddNew)
        Me.FormSkin1.Controls.Add(Me.btnSetting)
        Me.FormSkin1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FormSkin1.TextColor = System.Drawing.Color.BlanchedAlmond
        Me.FormSkin1.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.FormSkin1.HeaderColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.FormSkin1.Location = New System.Drawing.Point(0, 0)
        Me.FormSkin1.Name = "FormSkin1"
        Me.FormSkin1.Size = New System.Drawing.Size(757, 461)
        Me.FormSkin1.TabIndex = 29
        '
        'GroupAddNew
        '
        Me.GroupAddNew.BackColor = System.Drawing.Color.SteelBlue
        Me.GroupAddNew.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.GroupAddNew.Controls.Add(Me.FlatStaticText4)
        Me.GroupAddNew.Controls.Add(Me.FlatStaticText3)
        Me.GroupAddNew.Controls.Add(Me.FlatStaticText1)
        Me.GroupAddNew.Controls.Add(Me.btnStartRec)
        Me.GroupAddNew.Controls.Add(Me.btnOpenFolder)
        Me.GroupAddNew.Controls.Add(Me.txtBitratevideo)
        Me.GroupAddNew.Controls.Add(Me.Label11)
        Me.GroupAddNew.Controls.Add(Me.chkShowcursor)
        Me.GroupAddNew.Controls.Add(Me.cbofps)
        Me.GroupAddNew.Controls.Add(Me.tooltipPanelAddNew)
        Me.GroupAddNew.Controls.Add(Me.FlatButton5)
        Me.GroupAddNew.Controls.Add(Me.FlatStaticText2)
        Me.GroupAddNew.Controls.Add(Me.FlatStaticText5)
        Me.GroupAddNew.Controls.Add(Me.FlatStaticText6)
        Me.GroupAddNew.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GroupAddNew.Location = New System.Drawing.Point(200, 89)
        Me.GroupAddNew.Name = "GroupAddNew"
        Me.GroupAddNew.SetShowText(False)
        Me.GroupAddNew.Size = New System.Drawing.Size(580, 456)
        Me.GroupAddNew.TabIndex = 34
        Me.GroupAddNew.Text = "GroupAddNew"
        Me.GroupAddNew.Visible = False
        '
        'FlatStaticText4
        '
        Me.FlatStaticText4.BackColor = System.Drawing.Color.Transparent
        Me.FlatStaticText4.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.FlatStaticText4.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.FlatStaticText4.Location = New System.Drawing.Point(55, 146)
        Me.FlatStaticText4.Name = "FlatStaticText4"
        Me.FlatStaticText4.Size = New System.Drawing.Size(104, 24)
        Me.FlatStaticText4.TabIndex = 90
        Me.FlatStaticText4.Text = "a. Settings"
        Me.FlatStaticText4.TextColor = System.Drawing.Color.Black
        '
        'FlatStaticText3
        '
        Me.FlatStaticText3.BackColor = System.Drawing.Color.Transparent
        Me.FlatStaticText3.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.FlatStaticText3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.FlatStaticText3.Location = New System.Drawing.Point(27, 100)
        Me.FlatStaticText3.Name = "FlatStaticText3"
        Me.FlatStaticText3.Size = New System.Drawing.Size(504, 42)
        Me.FlatStaticText3.TabIndex = 89
        Me.FlatStaticText3.Text = "2. Screen Recorder - help you achieve the best quality recordings when capture yo" & _
            "utube 1080p30fps from browser "
        Me.FlatStaticText3.TextColor = System.Drawing.Color.Black
        '
        'FlatStaticText1
        '
        Me.FlatStaticText1.BackColor = System.Drawing.Color.Transparent
        Me.FlatStaticText1.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.FlatStaticText1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.FlatStaticText1.Location = New System.Drawing.Point(24, 40)
        Me.FlatStaticText1.Name = "FlatStaticText1"
        Me.FlatStaticText1.Size = New System.Drawing.Size(104, 24)
        Me.FlatStaticText1.TabIndex = 87
        Me.FlatStaticText1.Text = "1. local video"
        Me.FlatStaticText1.TextColor = System.Drawing.Color.Black
        '
        'btnStartRec
        '
        Me.btnStartRec.BackColor = System.Drawing.Color.Transparent
        Me.btnStartRec.BaseColor = System.Drawing.Color.LightCoral
        Me.btnStartRec.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStartRec.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnStartRec.Location = New System.Drawing.Point(263, 210)
        Me.btnStartRec.Name = "btnStartRec"
        Me.btnStartRec.Rounded = False
        Me.btnStartRec.Size = New System.Drawing.Size(118, 24)
        Me.btnStartRec.TabIndex = 85
        Me.btnStartRec.Text = "Open Recorder"
        Me.btnStartRec.TextColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        '
        'btnOpenFolder
        '
        Me.btnOpenFolder.BackColor = System.Drawing.Color.Transparent
        Me.btnOpenFolder.BaseColor = System.Drawing.Color.LightCoral
        Me.btnOpenFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOpenFolder.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnOpenFolder.Location = New System.Drawing.Point(398, 61)
        Me.btnOpenFolder.Name = "btnOpenFolder"
        Me.btnOpenFolder.Rounded = False
        Me.btnOpenFolder.Size = New System.Drawing.Size(133, 24)
        Me.btnOpenFolder.TabIndex = 84
        Me.btnOpenFolder.Text = "mở thư mục.."
        Me.btnOpenFolder.TextColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        '
        'txtBitratevideo
        '
        Me.txtBitratevideo.Location = New System.Drawing.Point(201, 175)
        Me.txtBitratevideo.Name = "txtBitratevideo"
        Me.txtBitratevideo.Size = New System.Drawing.Size(73, 25)
        Me.txtBitratevideo.TabIndex = 68
        Me.txtBitratevideo.Text = "4000"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(48, 133)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(1, 97)
        Me.Label11.TabIndex = 73
        '
        'chkShowcursor
        '
        Me.chkShowcursor.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chkShowcursor.BaseColor = System.Drawing.Color.DarkKhaki
        Me.chkShowcursor.CheckedColor = System.Drawing.Color.DarkGreen
        Me.chkShowcursor.SetChecked(False)
        Me.chkShowcursor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkShowcursor.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkShowcursor.Location = New System.Drawing.Point(458, 179)
        Me.chkShowcursor.Name = "chkShowcursor"
        Me.chkShowcursor.Style = CheckBoxControl.CheckBoxStyle.Flat
        Me.chkShowcursor.Size = New System.Drawing.Size(103, 22)
        Me.chkShowcursor.TabIndex = 67
        Me.chkShowcursor.Text = "show cursor"
        '
        'cbofps
        '
        Me.cbofps.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cbofps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbofps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbofps.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.cbofps.FormattingEnabled = True
        Me.cbofps.Items.AddRange(New Object() {"21", "25", "29"})
        Me.cbofps.Location = New System.Drawing.Point(390, 175)
        Me.cbofps.Name = "cbofps"
        Me.cbofps.Size = New System.Drawing.Size(63, 25)
        Me.cbofps.TabIndex = 65
        '
        'tooltipPanelAddNew
        '
        Me.tooltipPanelAddNew.AutoSize = True
        Me.tooltipPanelAddNew.BackColor = System.Drawing.SystemColors.Info
        Me.tooltipPanelAddNew.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.tooltipPanelAddNew.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.tooltipPanelAddNew.Location = New System.Drawing.Point(116, 67)
        Me.tooltipPanelAddNew.Name = "tooltipPanelAddNew"
        Me.tooltipPanelAddNew.Size = New System.Drawing.Size(46, 17)
        Me.tooltipPanelAddNew.TabIndex = 56
        Me.tooltipPanelAddNew.Text = "tooltip"
        Me.tooltipPanelAddNew.Visible = False
        '
        'FlatButton5
        '
        Me.FlatButton5.BackColor = System.Drawing.Color.Transparent
        Me.FlatButton5.BaseColor = System.Drawing.SystemColors.Control
        Me.FlatButton5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FlatButton5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.FlatButton5.Location = New System.Drawing.Point(134, 43)
        Me.FlatButton5.Name = "FlatButton5"
        Me.FlatButton5.Rounded = False
        Me.FlatButton5.Size = New System.Drawing.Size(18, 15)
        Me.FlatButton5.TabIndex = 55
        Me.FlatButton5.Text = "i"
        Me.FlatButton5.TextColor = System.Drawing.Color.Green
        '
        'FlatStaticText2
        '
        Me.FlatStaticText2.BackColor = System.Drawing.Color.Transparent
        Me.FlatStaticText2.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.FlatStaticText2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.FlatStaticText2.Location = New System.Drawing.Point(55, 63)
        Me.FlatStaticText2.Name = "FlatStaticText2"
        Me.FlatStaticText2.Size = New System.Drawing.Size(354, 39)
        Me.FlatStaticText2.TabIndex = 88
        Me.FlatStaticText2.Text = "Copy tập tin video (wmv) vào thư mục chương trình."
        Me.FlatStaticText2.TextColor = System.Drawing.Color.Black
        '
        'FlatStaticText5
        '
        Me.FlatStaticText5.BackColor = System.Drawing.Color.Transparent
        Me.FlatStaticText5.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.FlatStaticText5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.FlatStaticText5.Location = New System.Drawing.Point(62, 179)
        Me.FlatStaticText5.Name = "FlatStaticText5"
        Me.FlatStaticText5.Size = New System.Drawing.Size(377, 24)
        Me.FlatStaticText5.TabIndex = 91
        Me.FlatStaticText5.Text = "Bitrate video (kbps)                   frames/second"
        Me.FlatStaticText5.TextColor = System.Drawing.Color.Black
        '
        'FlatStaticText6
        '
        Me.FlatStaticText6.BackColor = System.Drawing.Color.Transparent
        Me.FlatStaticText6.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.FlatStaticText6.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.FlatStaticText6.Location = New System.Drawing.Point(55, 210)
        Me.FlatStaticText6.Name = "FlatStaticText6"
        Me.FlatStaticText6.Size = New System.Drawing.Size(220, 24)
        Me.FlatStaticText6.TabIndex = 92
        Me.FlatStaticText6.Text = "b. Start recorder with settings: "
        Me.FlatStaticText6.TextColor = System.Drawing.Color.Black
        '
        'GroupSetting
        '
        Me.GroupSetting.BackColor = System.Drawing.Color.Sienna
        Me.GroupSetting.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.GroupSetting.Controls.Add(Me.btntooltipHighPriority)
        Me.GroupSetting.Controls.Add(Me.Label3)
        Me.GroupSetting.Controls.Add(Me.Label9)
        Me.GroupSetting.Controls.Add(Me.lblhighpriority)
        Me.GroupSetting.Controls.Add(Me.lblpathAutoRun)
        Me.GroupSetting.Controls.Add(Me.cbotimeplayshow)
        Me.GroupSetting.Controls.Add(Me.FlatButton1)
        Me.GroupSetting.Controls.Add(Me.FlatLabel1)
        Me.GroupSetting.Controls.Add(Me.FlatTrackBar1)
        Me.GroupSetting.Controls.Add(Me.chkTransparentIcon)
        Me.GroupSetting.Controls.Add(Me.chkShowTrackbar)
        Me.GroupSetting.Controls.Add(Me.chkRun)
        Me.GroupSetting.Controls.Add(Me.TextBox1)
        Me.GroupSetting.Controls.Add(Me.chkAutoStopVideo)
        Me.GroupSetting.Controls.Add(Me.chkautohide)
        Me.GroupSetting.Controls.Add(Me.chkautoplay)
        Me.GroupSetting.Controls.Add(Me.chkAutoStopVidWndCover)
        Me.GroupSetting.Controls.Add(Me.Label4)
        Me.GroupSetting.Controls.Add(Me.cbolanguage)
        Me.GroupSetting.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GroupSetting.Location = New System.Drawing.Point(59, 126)
        Me.GroupSetting.Name = "GroupSetting"
        Me.GroupSetting.SetShowText(False)
        Me.GroupSetting.Size = New System.Drawing.Size(580, 456)
        Me.GroupSetting.TabIndex = 38
        Me.GroupSetting.Visible = False
        '
        'btntooltipHighPriority
        '
        Me.btntooltipHighPriority.BackColor = System.Drawing.Color.Transparent
        Me.btntooltipHighPriority.BaseColor = System.Drawing.SystemColors.Control
        Me.btntooltipHighPriority.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btntooltipHighPriority.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btntooltipHighPriority.Location = New System.Drawing.Point(520, 188)
        Me.btntooltipHighPriority.Name = "btntooltipHighPriority"
        Me.btntooltipHighPriority.Rounded = False
        Me.btntooltipHighPriority.Size = New System.Drawing.Size(18, 15)
        Me.btntooltipHighPriority.TabIndex = 68
        Me.btntooltipHighPriority.Text = "i"
        Me.btntooltipHighPriority.TextColor = System.Drawing.Color.Green
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(23, 203)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(2, 15)
        Me.Label3.TabIndex = 67
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(22, 216)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 2)
        Me.Label9.TabIndex = 66
        '
        'lblhighpriority
        '
        Me.lblhighpriority.BackColor = System.Drawing.Color.DarkKhaki
        Me.lblhighpriority.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblhighpriority.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblhighpriority.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblhighpriority.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblhighpriority.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.lblhighpriority.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblhighpriority.Location = New System.Drawing.Point(320, 180)
        Me.lblhighpriority.Name = "lblhighpriority"
        Me.lblhighpriority.Size = New System.Drawing.Size(194, 28)
        Me.lblhighpriority.TabIndex = 65
        Me.lblhighpriority.Text = "        Set high priority"
        Me.lblhighpriority.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblpathAutoRun
        '
        Me.lblpathAutoRun.AutoSize = True
        Me.lblpathAutoRun.BackColor = System.Drawing.Color.Transparent
        Me.lblpathAutoRun.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblpathAutoRun.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.lblpathAutoRun.Location = New System.Drawing.Point(37, 208)
        Me.lblpathAutoRun.Name = "lblpathAutoRun"
        Me.lblpathAutoRun.Size = New System.Drawing.Size(61, 17)
        Me.lblpathAutoRun.TabIndex = 64
        Me.lblpathAutoRun.Text = "path exe"
        '
        'cbotimeplayshow
        '
        Me.cbotimeplayshow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cbotimeplayshow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotimeplayshow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbotimeplayshow.FormattingEnabled = True
        Me.cbotimeplayshow.Location = New System.Drawing.Point(509, 91)
        Me.cbotimeplayshow.Name = "cbotimeplayshow"
        Me.cbotimeplayshow.Size = New System.Drawing.Size(56, 25)
        Me.cbotimeplayshow.TabIndex = 38
        '
        'FlatButton1
        '
        Me.FlatButton1.BackColor = System.Drawing.Color.Transparent
        Me.FlatButton1.BaseColor = System.Drawing.SystemColors.Control
        Me.FlatButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FlatButton1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.FlatButton1.Location = New System.Drawing.Point(334, 126)
        Me.FlatButton1.Name = "FlatButton1"
        Me.FlatButton1.Rounded = False
        Me.FlatButton1.Size = New System.Drawing.Size(18, 15)
        Me.FlatButton1.TabIndex = 54
        Me.FlatButton1.Text = "i"
        Me.FlatButton1.TextColor = System.Drawing.Color.Green
        '
        'FlatLabel1
        '
        Me.FlatLabel1.AutoSize = True
        Me.FlatLabel1.BackColor = System.Drawing.SystemColors.Info
        Me.FlatLabel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.FlatLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer), CType(CType(20, Byte), Integer))
        Me.FlatLabel1.Location = New System.Drawing.Point(127, 176)
        Me.FlatLabel1.Name = "FlatLabel1"
        Me.FlatLabel1.Size = New System.Drawing.Size(46, 17)
        Me.FlatLabel1.TabIndex = 53
        Me.FlatLabel1.Text = "tooltip"
        Me.FlatLabel1.Visible = False
        '
        'FlatTrackBar1
        '
        Me.FlatTrackBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.FlatTrackBar1.BaseColor = System.Drawing.Color.FromArgb(CType(CType(23, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.FlatTrackBar1.Location = New System.Drawing.Point(245, 271)
        Me.FlatTrackBar1.SetMaximum(255)
        Me.FlatTrackBar1.SetMinimum(0)
        Me.FlatTrackBar1.Name = "FlatTrackBar1"
        Me.FlatTrackBar1.SetShowValue(False)
        Me.FlatTrackBar1.Size = New System.Drawing.Size(166, 23)
        Me.FlatTrackBar1.SetTrackStyle(TrackBarControl.TrackStyle.Flat)
        Me.FlatTrackBar1.TabIndex = 49
        Me.FlatTrackBar1.Text = "FlatTrackBar1"
        Me.FlatTrackBar1.SliderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.FlatTrackBar1.Value = 0
        '
        'chkTransparentIcon
        '
        Me.chkTransparentIcon.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chkTransparentIcon.BaseColor = System.Drawing.Color.DarkKhaki
        Me.chkTransparentIcon.CheckedColor = System.Drawing.Color.DarkGreen
        Me.chkTransparentIcon.SetChecked(False)
        Me.chkTransparentIcon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkTransparentIcon.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkTransparentIcon.Location = New System.Drawing.Point(14, 270)
        Me.chkTransparentIcon.Name = "chkTransparentIcon"
        Me.chkTransparentIcon.Style = CheckBoxControl.CheckBoxStyle.Flat
        Me.chkTransparentIcon.Size = New System.Drawing.Size(237, 22)
        Me.chkTransparentIcon.TabIndex = 48
        Me.chkTransparentIcon.Text = "Làm trong suốt các icon Desktop"
        '
        'chkShowTrackbar
        '
        Me.chkShowTrackbar.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chkShowTrackbar.BaseColor = System.Drawing.Color.DarkKhaki
        Me.chkShowTrackbar.CheckedColor = System.Drawing.Color.DarkGreen
        Me.chkShowTrackbar.SetChecked(False)
        Me.chkShowTrackbar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkShowTrackbar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkShowTrackbar.Location = New System.Drawing.Point(13, 238)
        Me.chkShowTrackbar.Name = "chkShowTrackbar"
        Me.chkShowTrackbar.Style = CheckBoxControl.CheckBoxStyle.Flat
        Me.chkShowTrackbar.Size = New System.Drawing.Size(208, 22)
        Me.chkShowTrackbar.TabIndex = 46
        Me.chkShowTrackbar.Text = "Hien  Trackbar video"
        '
        'chkRun
        '
        Me.chkRun.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chkRun.BaseColor = System.Drawing.Color.DarkKhaki
        Me.chkRun.CheckedColor = System.Drawing.Color.DarkGreen
        Me.chkRun.SetChecked(False)
        Me.chkRun.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkRun.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkRun.Location = New System.Drawing.Point(13, 183)
        Me.chkRun.Name = "chkRun"
        Me.chkRun.Style = CheckBoxControl.CheckBoxStyle.Flat
        Me.chkRun.Size = New System.Drawing.Size(308, 22)
        Me.chkRun.TabIndex = 45
        Me.chkRun.Text = "Tự động chạy chương trình khi  mở máy tính"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Blue
        Me.TextBox1.Location = New System.Drawing.Point(270, 155)
        Me.TextBox1.MaxLength = 2
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(20, 16)
        Me.TextBox1.TabIndex = 36
        Me.TextBox1.Text = "30"
        '
        'chkAutoStopVideo
        '
        Me.chkAutoStopVideo.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chkAutoStopVideo.BaseColor = System.Drawing.Color.DarkKhaki
        Me.chkAutoStopVideo.CheckedColor = System.Drawing.Color.DarkGreen
        Me.chkAutoStopVideo.SetChecked(False)
        Me.chkAutoStopVideo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkAutoStopVideo.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkAutoStopVideo.Location = New System.Drawing.Point(13, 151)
        Me.chkAutoStopVideo.Name = "chkAutoStopVideo"
        Me.chkAutoStopVideo.Style = CheckBoxControl.CheckBoxStyle.Flat
        Me.chkAutoStopVideo.Size = New System.Drawing.Size(553, 22)
        Me.chkAutoStopVideo.TabIndex = 44
        Me.chkAutoStopVideo.Text = "Automatically stop playing video after      sedconds idle system"
        '
        'chkautohide
        '
        Me.chkautohide.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chkautohide.BaseColor = System.Drawing.Color.DarkKhaki
        Me.chkautohide.CheckedColor = System.Drawing.Color.DarkGreen
        Me.chkautohide.SetChecked(False)
        Me.chkautohide.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkautohide.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkautohide.Location = New System.Drawing.Point(13, 123)
        Me.chkautohide.Name = "chkautohide"
        Me.chkautohide.Style = CheckBoxControl.CheckBoxStyle.Flat
        Me.chkautohide.Size = New System.Drawing.Size(334, 22)
        Me.chkautohide.TabIndex = 43
        Me.chkautohide.Text = "Tự động ẩn các icon desktop"
        '
        'chkautoplay
        '
        Me.chkautoplay.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chkautoplay.BaseColor = System.Drawing.Color.DarkKhaki
        Me.chkautoplay.CheckedColor = System.Drawing.Color.DarkGreen
        Me.chkautoplay.SetChecked(False)
        Me.chkautoplay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkautoplay.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkautoplay.Location = New System.Drawing.Point(13, 91)
        Me.chkautoplay.Name = "chkautoplay"
        Me.chkautoplay.Style = CheckBoxControl.CheckBoxStyle.Flat
        Me.chkautoplay.Size = New System.Drawing.Size(553, 22)
        Me.chkautoplay.TabIndex = 41
        Me.chkautoplay.Text = "Phát video kế tiếp trong danh sách khi khởi động chương trình moi "
        '
        'chkAutoStopVidWndCover
        '
        Me.chkAutoStopVidWndCover.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chkAutoStopVidWndCover.BaseColor = System.Drawing.Color.DarkKhaki
        Me.chkAutoStopVidWndCover.CheckedColor = System.Drawing.Color.DarkGreen
        Me.chkAutoStopVidWndCover.SetChecked(False)
        Me.chkAutoStopVidWndCover.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkAutoStopVidWndCover.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkAutoStopVidWndCover.Location = New System.Drawing.Point(13, 63)
        Me.chkAutoStopVidWndCover.Name = "chkAutoStopVidWndCover"
        Me.chkAutoStopVidWndCover.Style = CheckBoxControl.CheckBoxStyle.Flat
        Me.chkAutoStopVidWndCover.Size = New System.Drawing.Size(553, 22)
        Me.chkAutoStopVidWndCover.TabIndex = 40
        Me.chkAutoStopVidWndCover.Text = "Auto stop video when window cover part of screen"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(17, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Language"
        '
        'cbolanguage
        '
        Me.cbolanguage.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cbolanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbolanguage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbolanguage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.cbolanguage.FormattingEnabled = True
        Me.cbolanguage.Items.AddRange(New Object() {"English", "Vietnamese"})
        Me.cbolanguage.Location = New System.Drawing.Point(86, 26)
        Me.cbolanguage.Name = "cbolanguage"
        Me.cbolanguage.Size = New System.Drawing.Size(119, 25)
        Me.cbolanguage.TabIndex = 33
        '
        'FlatButton4
        '
        Me.FlatButton4.BackColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.FlatButton4.BaseColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.FlatButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FlatButton4.Enabled = False
        Me.FlatButton4.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.FlatButton4.Location = New System.Drawing.Point(3, 12)
        Me.FlatButton4.Name = "FlatButton4"
        Me.FlatButton4.Rounded = False
        Me.FlatButton4.Size = New System.Drawing.Size(183, 73)
        Me.FlatButton4.TabIndex = 77
        Me.FlatButton4.TextColor = System.Drawing.Color.White
        '
        'GroupPlayList
        '
        Me.GroupPlayList.BackColor = System.Drawing.Color.CadetBlue
        Me.GroupPlayList.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.GroupPlayList.Controls.Add(Me.lblline)
        Me.GroupPlayList.Controls.Add(Me.lblresolution)
        Me.GroupPlayList.Controls.Add(Me.PTrackBar)
        Me.GroupPlayList.Controls.Add(Me.ListBox1)
        Me.GroupPlayList.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GroupPlayList.Location = New System.Drawing.Point(227, 27)
        Me.GroupPlayList.Name = "GroupPlayList"
        Me.GroupPlayList.SetShowText(False)
        Me.GroupPlayList.Size = New System.Drawing.Size(580, 456)
        Me.GroupPlayList.TabIndex = 0
        Me.GroupPlayList.Text = "GroupPlaylist"
        Me.GroupPlayList.Visible = False
        '
        'lblline
        '
        Me.lblline.BackColor = System.Drawing.Color.CadetBlue
        Me.lblline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblline.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.lblline.Location = New System.Drawing.Point(-1, 364)
        Me.lblline.Name = "lblline"
        Me.lblline.Size = New System.Drawing.Size(600, 2)
        Me.lblline.TabIndex = 61
        '
        'lblresolution
        '
        Me.lblresolution.AutoSize = True
        Me.lblresolution.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.lblresolution.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblresolution.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblresolution.Location = New System.Drawing.Point(261, 378)
        Me.lblresolution.Name = "lblresolution"
        Me.lblresolution.Size = New System.Drawing.Size(75, 17)
        Me.lblresolution.TabIndex = 41
        Me.lblresolution.Text = "Resolution:"
        Me.lblresolution.Visible = False
        '
        'PTrackBar
        '
        Me.PTrackBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.PTrackBar.Controls.Add(Me.lbldurationmedia)
        Me.PTrackBar.Controls.Add(Me.picPlayPause)
        Me.PTrackBar.Controls.Add(Me.picSound)
        Me.PTrackBar.Controls.Add(Me.CoolTrackBar1)
        Me.PTrackBar.Location = New System.Drawing.Point(19, 392)
        Me.PTrackBar.Name = "PTrackBar"
        Me.PTrackBar.Size = New System.Drawing.Size(518, 44)
        Me.PTrackBar.TabIndex = 28
        '
        'lbldurationmedia
        '
        Me.lbldurationmedia.AutoSize = True
        Me.lbldurationmedia.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.lbldurationmedia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbldurationmedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lbldurationmedia.ForeColor = System.Drawing.Color.Black
        Me.lbldurationmedia.Location = New System.Drawing.Point(444, 26)
        Me.lbldurationmedia.Name = "lbldurationmedia"
        Me.lbldurationmedia.Size = New System.Drawing.Size(28, 15)
        Me.lbldurationmedia.TabIndex = 30
        Me.lbldurationmedia.Text = "       "
        '
        'picPlayPause
        '
        Me.picPlayPause.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picPlayPause.Location = New System.Drawing.Point(5, -1)
        Me.picPlayPause.Name = "picPlayPause"
        Me.picPlayPause.Size = New System.Drawing.Size(32, 32)
        Me.picPlayPause.TabIndex = 29
        Me.picPlayPause.TabStop = False
        '
        'picSound
        '
        Me.picSound.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picSound.Location = New System.Drawing.Point(40, 3)
        Me.picSound.Name = "picSound"
        Me.picSound.Size = New System.Drawing.Size(32, 32)
        Me.picSound.TabIndex = 28
        Me.picSound.TabStop = False
        '
        'CoolTrackBar1
        '
        Me.CoolTrackBar1.GrooveBorderColor = System.Drawing.Color.Gray
        Me.CoolTrackBar1.GrooveColor = System.Drawing.Color.LightGray
        Me.CoolTrackBar1.GrooveSize = 6
        Me.CoolTrackBar1.Location = New System.Drawing.Point(72, -4)
        Me.CoolTrackBar1.Name = "CoolTrackBar1"
        Me.CoolTrackBar1.Size = New System.Drawing.Size(449, 45)
        Me.CoolTrackBar1.TabIndex = 27
        Me.CoolTrackBar1.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.ListBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.ListBox1.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!)
        Me.ListBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 25
        Me.ListBox1.Location = New System.Drawing.Point(23, 15)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(530, 375)
        Me.ListBox1.TabIndex = 39
        Me.ListBox1.UseTabStops = False
        '
        'GroupControlBox
        '
        Me.GroupControlBox.BackColor = System.Drawing.Color.CadetBlue
        Me.GroupControlBox.BaseColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.GroupControlBox.Controls.Add(Me.lblMaximum)
        Me.GroupControlBox.Controls.Add(Me.lblminimum)
        Me.GroupControlBox.Controls.Add(Me.lblclose)
        Me.GroupControlBox.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.GroupControlBox.Location = New System.Drawing.Point(694, 2)
        Me.GroupControlBox.Name = "GroupControlBox"
        Me.GroupControlBox.SetShowText(False)
        Me.GroupControlBox.Size = New System.Drawing.Size(59, 19)
        Me.GroupControlBox.TabIndex = 46
        Me.GroupControlBox.Text = "FlatGroupBox2"
        Me.GroupControlBox.Visible = False
        '
        'lblMaximum
        '
        Me.lblMaximum.AutoSize = True
        Me.lblMaximum.BackColor = System.Drawing.Color.CadetBlue
        Me.lblMaximum.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMaximum.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblMaximum.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblMaximum.ForeColor = System.Drawing.Color.Black
        Me.lblMaximum.Location = New System.Drawing.Point(17, -1)
        Me.lblMaximum.Name = "lblMaximum"
        Me.lblMaximum.Size = New System.Drawing.Size(18, 17)
        Me.lblMaximum.TabIndex = 57
        Me.lblMaximum.Text = "[]"
        '
        'lblminimum
        '
        Me.lblminimum.BackColor = System.Drawing.Color.CadetBlue
        Me.lblminimum.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblminimum.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblminimum.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblminimum.ForeColor = System.Drawing.Color.Black
        Me.lblminimum.Location = New System.Drawing.Point(0, -6)
        Me.lblminimum.Name = "lblminimum"
        Me.lblminimum.Size = New System.Drawing.Size(17, 22)
        Me.lblminimum.TabIndex = 56
        Me.lblminimum.Text = "_"
        '
        'lblclose
        '
        Me.lblclose.AutoSize = True
        Me.lblclose.BackColor = System.Drawing.Color.CadetBlue
        Me.lblclose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblclose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblclose.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblclose.ForeColor = System.Drawing.Color.Black
        Me.lblclose.Location = New System.Drawing.Point(35, 1)
        Me.lblclose.Name = "lblclose"
        Me.lblclose.Size = New System.Drawing.Size(18, 17)
        Me.lblclose.TabIndex = 55
        Me.lblclose.Text = "X"
        '
        'btnabout
        '
        Me.btnabout.BackColor = System.Drawing.Color.Transparent
        Me.btnabout.BaseColor = System.Drawing.Color.LightCoral
        Me.btnabout.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnabout.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnabout.Location = New System.Drawing.Point(25, 220)
        Me.btnabout.Name = "btnabout"
        Me.btnabout.Rounded = False
        Me.btnabout.Size = New System.Drawing.Size(133, 23)
        Me.btnabout.TabIndex = 45
        Me.btnabout.Text = "About"
        Me.btnabout.TextColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnabout.Visible = False
        '
        'FlatGroupBox1
        '
        Me.FlatGroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.FlatGroupBox1.BaseColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.FlatGroupBox1.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FlatGroupBox1.Location = New System.Drawing.Point(-5, 6)
        Me.FlatGroupBox1.Name = "FlatGroupBox1"
        Me.FlatGroupBox1.SetShowText(True)
        Me.FlatGroupBox1.Size = New System.Drawing.Size(38, 39)
        Me.FlatGroupBox1.TabIndex = 41
        '
        'btnPlaylist
        '
        Me.btnPlaylist.BackColor = System.Drawing.Color.Transparent
        Me.btnPlaylist.BaseColor = System.Drawing.Color.LightCoral
        Me.btnPlaylist.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPlaylist.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnPlaylist.Location = New System.Drawing.Point(25, 102)
        Me.btnPlaylist.Name = "btnPlaylist"
        Me.btnPlaylist.Rounded = False
        Me.btnPlaylist.Size = New System.Drawing.Size(133, 24)
        Me.btnPlaylist.TabIndex = 40
        Me.btnPlaylist.Text = "Playlist"
        Me.btnPlaylist.TextColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnPlaylist.Visible = False
        '
        'btnRegister
        '
        Me.btnRegister.BackColor = System.Drawing.Color.Transparent
        Me.btnRegister.BaseColor = System.Drawing.Color.LightCoral
        Me.btnRegister.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRegister.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnRegister.Location = New System.Drawing.Point(25, 191)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Rounded = False
        Me.btnRegister.Size = New System.Drawing.Size(133, 23)
        Me.btnRegister.TabIndex = 36
        Me.btnRegister.Text = "Register"
        Me.btnRegister.TextColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnRegister.Visible = False
        '
        'btnAddNew
        '
        Me.btnAddNew.BackColor = System.Drawing.Color.Transparent
        Me.btnAddNew.BaseColor = System.Drawing.Color.LightCoral
        Me.btnAddNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAddNew.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnAddNew.Location = New System.Drawing.Point(25, 132)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Rounded = False
        Me.btnAddNew.Size = New System.Drawing.Size(133, 24)
        Me.btnAddNew.TabIndex = 35
        Me.btnAddNew.Text = "Add new"
        Me.btnAddNew.TextColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnAddNew.Visible = False
        '
        'btnSetting
        '
        Me.btnSetting.BackColor = System.Drawing.Color.Transparent
        Me.btnSetting.BaseColor = System.Drawing.Color.LightCoral
        Me.btnSetting.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSetting.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.btnSetting.Location = New System.Drawing.Point(25, 162)
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.Rounded = False
        Me.btnSetting.Size = New System.Drawing.Size(133, 23)
        Me.btnSetting.TabIndex = 34
        Me.btnSetting.Text = "Setting"
        Me.btnSetting.TextColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnSetting.Visible = False
        '
        'frmmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(757, 461)
        Me.ControlBox = False
        Me.Controls.Add(Me.FormSkin1)
        Me.Controls.Add(Me.PictureBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(305, 150)
        Me.Name = "frmmain"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VDesktop"
        Me.TransparencyKey = System.Drawing.Color.Fuchsia
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FormSkin1.ResumeLayout(False)
        Me.GroupAddNew.ResumeLayout(False)
        Me.GroupAddNew.PerformLayout()
        Me.GroupSetting.ResumeLayout(False)
        Me.GroupSetting.PerformLayout()
        Me.GroupPlayList.ResumeLayout(False)
        Me.GroupPlayList.PerformLayout()
        Me.PTrackBar.ResumeLayout(False)
        Me.PTrackBar.PerformLayout()
        CType(Me.picPlayPause, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CoolTrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControlBox.ResumeLayout(False)
        Me.GroupControlBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
