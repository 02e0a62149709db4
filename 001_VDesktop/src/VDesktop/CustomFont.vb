Namespace VDesktop
    ''' <summary>
    ''' The font family the skin draws its text with. The program ships no font file, so a system
    ''' family stands in, the same for every instance.
    ''' </summary>
    Public Class CustomFont
        Public Shared ReadOnly Property Font As FontFamily = FontFamily.GenericSansSerif
    End Class
End Namespace
