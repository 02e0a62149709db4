Namespace VDesktop
    ''' <summary>
    ''' A window that shows a picture as its background.
    ''' </summary>
    Public Class FormImgBackground
        Inherits Form

        ''' <summary>
        ''' Frees the picture; the window stays usable with no background image.
        ''' </summary>
        Public Sub DisposeImageOf()
            If BackgroundImage IsNot Nothing Then
                BackgroundImage.Dispose()
                BackgroundImage = Nothing
            End If
        End Sub
    End Class
End Namespace
