Namespace VDesktop
    ''' <summary>
    ''' A horizontal TrackBar drawn flat: a groove GrooveSize high in GrooveColor with a
    ''' GrooveBorderColor edge, and a plain thumb; no ticks. The base TrackBar keeps mouse and
    ''' keys. The thumb sits where Mono's TrackBar places it (11 px wide, its left edge moving
    ''' from 8 to Width - 19), so a drag starts where the thumb is drawn.
    ''' </summary>
    Public Class CoolTrackBar
        Inherits TrackBar

        Private Const ThumbWidth As Integer = 11
        Private Const ThumbHeight As Integer = 21

        Public Property GrooveBorderColor As Color = Color.Gray
        Public Property GrooveColor As Color = Color.LightGray
        Public Property GrooveSize As Integer = 6

        Sub New()
            MyBase.New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim G As Graphics = e.Graphics
            Dim range As Integer = Maximum - Minimum
            Dim x As Integer = 8 + If(range > 0, CInt(CLng(Value - Minimum) * (Width - 27) \ range), 0)
            Dim groove As New Rectangle(8, (Height - GrooveSize) \ 2, Width - 17, GrooveSize)
            Dim thumb As New Rectangle(x, (Height - ThumbHeight) \ 2, ThumbWidth - 1, ThumbHeight - 1)
            G.Clear(BackColor)
            Using fill As New SolidBrush(GrooveColor), edge As New Pen(GrooveBorderColor)
                G.FillRectangle(fill, groove)
                G.DrawRectangle(edge, groove)
                G.FillRectangle(Brushes.White, thumb)
                G.DrawRectangle(edge, thumb)
            End Using
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            MyBase.OnValueChanged(e)
            Invalidate()
        End Sub

        ' Mono repaints only part of the thumb on release, which leaves a trace of its own thumb.
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Invalidate()
        End Sub
    End Class
End Namespace
