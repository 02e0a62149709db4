Namespace VDesktop
    ''' <summary>
    ''' The borderless window's skin: a header band over the body, a one-pixel border and the
    ''' title (Text) in the header. It holds the form's other controls.
    ''' </summary>
    Public Class FormSkin
        Inherits ContainerControl

        Private Const HeaderHeight As Integer = 50

        Public Property ajv5POlsOC As Color
        Public Property S9s5cmmMy2 As Color
        Public Property xM656BZTjf As Color
        Public Property hDV5sXI5lQ As Color

        Sub New()
            MyBase.New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim G As Graphics = e.Graphics
            Using body As New SolidBrush(ajv5POlsOC), header As New SolidBrush(hDV5sXI5lQ), title As New SolidBrush(xM656BZTjf), border As New Pen(S9s5cmmMy2),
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
