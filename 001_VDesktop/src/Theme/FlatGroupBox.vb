Namespace VDesktop
    ''' <summary>
    ''' A panel whose body (BaseColor) sits inside a two-pixel frame of BackColor. With
    ''' SetShowText(True) its Text is drawn at the top of the body.
    ''' </summary>
    Public Class FlatGroupBox
        Inherits ContainerControl

        Private _showText As Boolean

        Public Property BaseColor As Color

        Public Sub SetShowText(ByVal value As Boolean)
            _showText = value
            Invalidate()
        End Sub

        Sub New()
            MyBase.New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Using body As New SolidBrush(BaseColor), text As New SolidBrush(ForeColor)
                e.Graphics.FillRectangle(body, 2, 2, Width - 4, Height - 4)
                If _showText Then e.Graphics.DrawString(Me.Text, Font, text, 8, 6)
            End Using
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
