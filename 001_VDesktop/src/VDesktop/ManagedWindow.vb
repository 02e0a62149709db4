Namespace VDesktop
    Public Class ManagedWindow

        Public Property Title As String

        Public Property Handle As IntPtr

        Public Property ClassName As String

        Public Property RectWindow As RectangleF

        ''' <summary>
        ''' Strings start empty, not Nothing, so callers can read them directly.
        ''' </summary>
        Public Sub New()
            Title = String.Empty
            ClassName = String.Empty
            RectWindow = RectangleF.Empty
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Handle.ToString & " —- " & ClassName & " —- " & Title & "--" & RectWindow.ToString
        End Function

    End Class
End Namespace
