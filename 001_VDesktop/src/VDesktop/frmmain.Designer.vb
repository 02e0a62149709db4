Namespace VDesktop
Partial Class frmmain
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
End Class
End Namespace
