' SKELETON (issue 8): shapes only. The contract that MediaDesktop (issue 7) calls:
'   DesktopLayer.Attach(form) puts the player on the desktop layer behind the icons; False when
'     that layer cannot be found (the player then shows Translations("workerwzero.MediaDesktop")).
'   New DesktopWatch().Check() is called by MediaDesktop's BackgroundWorker1 loop about twice a
'     second while the main window is hidden; True while the video should stay paused (idle past
'     AppState.IdleSeconds with AutoStopVideo on, or windows covering most of the screen with
'     AutoPauseVideo on). With AutoHideIcon on it hides/shows the icons and taskbar itself.
'   DesktopIcons is the class behind AppState.iconObject (SetTransparentIcon(0..255, Boolean)).
Namespace VDesktop
    Public Class DesktopLayer
        Public Shared Function Attach(form As Form) As Boolean
            Return True
        End Function
    End Class

    Public Class DesktopWatch
        Public Function Check() As Boolean
            Return False
        End Function
    End Class

    Public Class DesktopIcons
        Public Sub SetTransparentIcon(alpha As Integer, flag As Boolean)
        End Sub
    End Class
End Namespace

Namespace VDesktop.ThumbnailGenerator
    Public Class WindowsThumbnailProvider
        Public Shared Function GetThumbnail(fileName As String, width As Integer, height As Integer, options As ThumbnailOptions) As Bitmap
            Throw New NotImplementedException()
        End Function
    End Class
End Namespace

Namespace NativeInterop
    Public Enum ShowWindowCommands
        Hide = 0
        Normal = 1
        Show = 5
    End Enum

    Public Class NativeMethods
        Public Shared Function ShowWindow(hWnd As IntPtr, nCmdShow As ShowWindowCommands) As Boolean
            Return False
        End Function
    End Class
End Namespace

Namespace OpacityEffects
    Public Class EncoderHost
        Public Sub New(handle As IntPtr)
        End Sub
        Public Sub Register()
        End Sub
        Public Function GetOpacity() As Byte
            Return 255
        End Function
        Public Sub SetOpacity(value As Byte, flag As Boolean)
        End Sub
        Public Function GetFlag() As Byte
            Return GetOpacity()
        End Function
        Public Sub SetFlag(value As Byte, flag As Boolean)
            SetOpacity(value, flag)
        End Sub
        Public Sub FlushState()
        End Sub
    End Class
End Namespace
