Namespace VDesktop
    ''' <summary>
    ''' A flat button: its face (BaseColor) lightens under the mouse and darkens while pressed,
    ''' with Text centred in TextColor. Rounded rounds the corners.
    ''' </summary>
    Public Class FlatButton
        Inherits Control

        ''' <summary>
        ''' Starts as None and picks which overlay OnPaint lays over the face.
        ''' </summary>
        Private _state As MouseState

        Public Property BaseColor As Color
        Public Property Rounded As Boolean
        Public Property TextColor As Color

        Sub New()
            MyBase.New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

#Region " Mouse Handling "
        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            ' Each mouse handler sets the state and then invalidates, so the overlay follows the
            ' pointer.
            _state = MouseState.Over
            Invalidate()
        End Sub
        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            _state = MouseState.None
            Invalidate()
        End Sub
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            _state = MouseState.Down
            Invalidate()
        End Sub
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' Release goes back to Over, not None, as the pointer is taken to be still over the
            ' button; OnMouseLeave clears it later.
            _state = MouseState.Over
            Invalidate()
        End Sub
#End Region

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim G As Graphics = e.Graphics
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' The path ends at Width - 1 and Height - 1 so its edge stays inside the control; with
            ' 0.2 a button whose shorter side is 30 gets 12 px arcs (6 px radius), and Rounded
            ' False keeps all four corners square.
            Using path As Drawing2D.GraphicsPath = RenderResources.PaintBuffer.CreateRoundedPath(0, 0, Width - 1, Height - 1, 0.2F, Rounded, Rounded, Rounded, Rounded),
                  face As New SolidBrush(BaseColor), text As New SolidBrush(TextColor)
                G.FillPath(face, path)
                ' The overlay is 30-alpha white to lighten or 30-alpha black to darken, filled in
                ' the same path so the rounded corners are kept.
                Select Case _state
                    Case MouseState.Over
                        Using b As New SolidBrush(Color.FromArgb(30, Color.White))
                            G.FillPath(b, path)
                        End Using
                    Case MouseState.Down
                        Using b As New SolidBrush(Color.FromArgb(30, Color.Black))
                            G.FillPath(b, path)
                        End Using
                End Select
                ' Text is laid over the whole client area and centred both ways by CenterFormat.
                G.DrawString(Me.Text, Font, text, New RectangleF(0, 0, Width, Height), RenderResources.PaintBuffer.CenterFormat)
            End Using
            ' The base call comes last, so Paint handlers draw over the finished button.
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
