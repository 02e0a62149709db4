' SKELETON (issue 5): shapes only.
Namespace AppGlobals
    Public Module AppState
        Public Translations As New Hashtable
        Public License As String
        Public cvlv9VdNDl As String
        Public DefaultDataPath As String
        Public myApplicationdataFolder As String
        Public OSName As String = ""
        Public PathVideo As String
        Public VideoUrlTonext As String
        Public ValueTransparentIcon As Integer
        Public TransparentValue As Integer
        Public IdleSeconds As Integer
        Public SlideshowSeconds As Integer
        Public tMPv3IUVej As Boolean
        Public IsFullVersion As Boolean
        Public IsRegisteredVersion As Boolean
        Public AutoPauseVideo As Boolean
        Public autostopvidwhencover As Boolean
        Public AutoHideIcon As Boolean
        Public ahideicon As Boolean
        Public AutoPlayVideo As Boolean
        Public autoplay As Boolean
        Public AutoStopVideo As Boolean
        Public ShowTrackbar As Boolean
        Public IsMuted As Boolean
        Public VPPause As Boolean
        Public VAutoPause As Boolean
        Public b_Formstart As Boolean
        Public bublic_bvisibleform As Boolean
        Public CurrentShareData As New Hashtable
        Public myhastableVideosinSeccion As New Hashtable
        Public CustomFonts As New VDesktop.CustomFont
        Public iconfont As New VDesktop.CustomFont
        Public HeaderStyle As New VDesktop.CustomFont
        Public lNewMEDIA As OpacityEffects.EncoderHost
        Public FormImgBackground As VDesktop.ImageHolder
        Public NextFolderImage As Image
        Public cambiaImag As Image
        Public HomeImage As Image
        Public iconObject As VDesktop.DesktopIcons

        Public Function ShowQuestionDialog(text As String, owner As Form) As MsgBoxResult
            Throw New NotImplementedException()
        End Function
        Public Function dF5RUAhDw4(text As String, owner As Form) As DialogResult
            Throw New NotImplementedException()
        End Function
        Public Sub ShowDialogUserCode(text As String, owner As Form)
        End Sub
        Public Sub ShowInfo(text As String, owner As Form)
        End Sub
        Public Sub ShowWarning(text As String, owner As Form)
        End Sub
        Public Sub ShowWarningMessage(text As String, owner As Form)
        End Sub
        Public Sub ShowErrorMessage(text As String, owner As Form)
        End Sub
        Public Sub ShowStatusMessage(text As String, milliseconds As Integer, owner As Form)
        End Sub
        Public Sub HideStatusMessage()
        End Sub
        Public Sub CenterToOwner(form As Form, owner As Form)
        End Sub
        Public Sub ChangeTheme(form As Form, owner As Form)
        End Sub
        Public Function FormatPath(path As String) As String
            Return path
        End Function
    End Module
End Namespace
