Namespace VDesktop
    ''' <summary>
    ''' Static text on a flat face: BaseColor fills the background and the Text wraps inside the
    ''' control in TextColor.
    ''' </summary>
    Public Class FlatStaticText
        Inherits Control

        Public Property BaseColor As Color
        Public Property TextColor As Color

        Sub New()
            MyBase.New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Using face As New SolidBrush(BaseColor), text As New SolidBrush(TextColor)
                e.Graphics.FillRectangle(face, ClientRectangle)
                e.Graphics.DrawString(Me.Text, Font, text, New RectangleF(0, 0, Width, Height), RenderResources.PaintBuffer.TextFormat)
            End Using
            MyBase.OnPaint(e)
        End Sub
    End Class

    ''' <summary>
    ''' The tooltip frmmain shows beside its "i" buttons; a plain Label.
    ''' </summary>
    Public Class FlatToolTipLabel
        Inherits Label
    End Class
End Namespace
