' SKELETON (issue 7): shapes only.
Namespace VDesktop
    Public Class MediaDesktop
        Inherits Form
        Friend WithEvents BackgroundWorker1 As New System.ComponentModel.BackgroundWorker
        Public Sub Startmedia()
        End Sub
        Public Sub ChangeVideo2(path As String)
        End Sub
        Public Sub PlayPausetoggleVideo(forSeek As Boolean)
        End Sub
        Public Sub setPositionVideo(seconds As Integer)
        End Sub
        Public Sub SoundEnable()
        End Sub
        Public Function GetBackgroundWorker1() As System.ComponentModel.BackgroundWorker
            Return BackgroundWorker1
        End Function
    End Class
End Namespace
