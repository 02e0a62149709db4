Namespace VDesktop
Partial Class frmmain
    Inherits System.Windows.Forms.Form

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
End Class
End Namespace
