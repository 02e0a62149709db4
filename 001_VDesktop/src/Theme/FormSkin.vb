Namespace VDesktop
    ''' <summary>
    ''' The borderless window's skin: a header band over the body, a one-pixel border and the
    ''' title (Text) in the header. It holds the form's other controls.
    ''' </summary>
    Public Class FormSkin
        Inherits ContainerControl

        Private Const HeaderHeight As Integer = 50

        Public Property BaseColor As Color
        Public Property BorderColor As Color
        Public Property TextColor As Color
        Public Property HeaderColor As Color

        Sub New()
            MyBase.New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim G As Graphics = e.Graphics
            Using body As New SolidBrush(BaseColor), header As New SolidBrush(HeaderColor), title As New SolidBrush(TextColor), border As New Pen(BorderColor),
                  fmt As New StringFormat With {.LineAlignment = StringAlignment.Center}
                G.FillRectangle(body, 0, HeaderHeight, Width, Height - HeaderHeight)
                G.FillRectangle(header, 0, 0, Width, HeaderHeight)
                G.DrawString(Text, Font, title, New RectangleF(12, 0, Width - 24, HeaderHeight), fmt)
                G.DrawRectangle(border, 0, 0, Width - 1, Height - 1)
            End Using
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
