Namespace VDesktop
    ''' <summary>
    ''' A flat slider: a groove in BaseColor, filled up to Value in SliderColor, and a round
    ''' thumb. Pressing or dragging moves Value to the mouse, kept within minimum..maximum;
    ''' every change of Value raises ValueChanged. With SetShowValue(True) the value is written
    ''' at the right end.
    ''' </summary>
    Public Class TrackBarControl
        Inherits Control

        ''' <summary>
        ''' TrackStyle has one member, Flat, which is also the default value of _trackStyle.
        ''' </summary>
        Public Enum TrackStyle
            Flat
        End Enum

        ''' <summary>
        ''' Raised only from the Value setter, and only after the value has really changed and a
        ''' repaint has been queued.
        ''' </summary>
        Public Event ValueChanged(sender As Object)

        ''' <summary>
        ''' Thumb diameter in pixels; the track starts half a thumb in from the left, so the thumb
        ''' at the minimum still fits inside the control.
        ''' </summary>
        Private Const ThumbSize As Integer = 14
        ''' <summary>
        ''' Strip of pixels kept free at the right for the number while SetShowValue(True) is in
        ''' effect.
        ''' </summary>
        Private Const ValueWidth As Integer = 30
        Private _minimum As Integer
        ''' <summary>
        ''' With _minimum and _value both starting at 0, a new control runs from 0 to 100 at 0.
        ''' </summary>
        Private _maximum As Integer = 100
        Private _value As Integer
        Private _showValue As Boolean
        Private _trackStyle As TrackStyle
        Private _dragging As Boolean

        Public Property BaseColor As Color
        Public Property SliderColor As Color

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(ByVal v As Integer)
                ' Clamps into the range, e.g. 150 with a range of 0..100 gives 100. If the minimum
                ' is above the maximum, the outer Max wins, so the result is the minimum.
                v = Math.Max(_minimum, Math.Min(_maximum, v))
                ' Re-assigning the current value raises no event, so re-clamping after a range
                ' change fires ValueChanged only when the value actually moves.
                If v = _value Then Return
                _value = v
                Invalidate()
                RaiseEvent ValueChanged(Me)
            End Set
        End Property

        Public Sub SetMaximum(ByVal v As Integer)
            _maximum = v
            ' Re-clamps the current value into the new range, e.g. value 80 with SetMaximum(50)
            ' becomes 50 and raises ValueChanged.
            Value = _value
            ' Needed even when the value did not move, because the setter then returns before its
            ' own Invalidate while the thumb's position still changed with the range.
            Invalidate()
        End Sub

        Public Sub SetMinimum(ByVal v As Integer)
            _minimum = v
            Value = _value
            Invalidate()
        End Sub

        Public Sub SetShowValue(ByVal v As Boolean)
            _showValue = v
            Invalidate()
        End Sub

        Public Sub SetTrackStyle(ByVal v As TrackStyle)
            _trackStyle = v
            Invalidate()
        End Sub

        Sub New()
            MyBase.New()
            ' ResizeRedraw repaints on every size change, which matters because TrackWidth and the
            ' thumb position depend on Width.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Private ReadOnly Property TrackWidth As Integer
            Get
                ' Width minus the thumb and the value strip, e.g. 200 - 14 - 30 = 156; the floor
                ' of 1 keeps MoveTo from dividing by zero on a very narrow control.
                Return Math.Max(1, Width - ThumbSize - If(_showValue, ValueWidth, 0))
            End Get
        End Property

#Region " Mouse Handling "
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then
                _dragging = True
                ' A press jumps the thumb to the mouse at once; dragging then continues from
                ' there.
                MoveTo(e.X)
            End If
        End Sub
        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragging Then MoveTo(e.X)
        End Sub
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            _dragging = False
            MyBase.OnMouseUp(e)
        End Sub

        Private Sub MoveTo(ByVal x As Integer)
            ' Maps the mouse x to a value: Width 128 without the number gives TrackWidth 114, so x
            ' = 64 in 0..100 gives (64 - 7) * 100 / 114 = 50. Points left of the track give
            ' negatives, which the setter clamps.
            Value = _minimum + CInt(Math.Round((x - ThumbSize / 2) * (_maximum - _minimum) / TrackWidth))
        End Sub
#End Region

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim G As Graphics = e.Graphics
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Dim half As Integer = ThumbSize \ 2
            ' Thumb centre in pixels, e.g. value 50 of 0..100 on a 114-pixel track is 7 + 57 = 64;
            ' an empty range leaves the thumb at the left end.
            Dim x As Integer = half + If(_maximum > _minimum, CInt((_value - _minimum) * TrackWidth / (_maximum - _minimum)), 0)
            Dim y As Integer = Height \ 2
            Using groove As New SolidBrush(BaseColor), fill As New SolidBrush(SliderColor), ring As New Pen(BaseColor, 2), text As New SolidBrush(ForeColor)
                ' The groove is 6 pixels tall, centred on the control's vertical middle.
                G.FillRectangle(groove, half, y - 3, TrackWidth, 6)
                G.FillRectangle(fill, half, y - 3, x - half, 6)
                G.FillEllipse(fill, x - half, y - half, ThumbSize, ThumbSize)
                ' Inset by one pixel so the 2-pixel ring stays inside the filled thumb.
                G.DrawEllipse(ring, x - half + 1, y - half + 1, ThumbSize - 2, ThumbSize - 2)
                If _showValue Then G.DrawString(_value.ToString(), Font, text, New RectangleF(Width - ValueWidth, 0, ValueWidth, Height), RenderResources.PaintBuffer.CenterFormat)
            End Using
            ' Called after drawing, so Paint handlers draw on top of the slider.
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
