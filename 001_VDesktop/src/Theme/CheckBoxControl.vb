Namespace VDesktop
    ''' <summary>
    ''' A flat check box: a box in BaseColor with a CheckedColor mark when checked, then Text. A
    ''' click toggles Checked and calls the joined handler with the box; a change made by code
    ''' (Checked, SetChecked) calls no handler, as the settings are loaded into the boxes at start.
    ''' </summary>
    Public Class CheckBoxControl
        Inherits Control

        ''' <summary>
        ''' The handler gets the box itself as sender and no event arguments.
        ''' </summary>
        Public Delegate Sub CheckedChangedHandler(sender As Object)

        Public Enum CheckBoxStyle
            Flat
        End Enum

        Private _checked As Boolean
        ''' <summary>
        ''' Holds every handler joined by ApplyCheckedChangedHandler as one combined delegate;
        ''' Nothing when none is joined.
        ''' </summary>
        Private _checkedChanged As CheckedChangedHandler

        Public Property BaseColor As Color
        Public Property CheckedColor As Color
        Public Property Style As CheckBoxStyle

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(ByVal value As Boolean)
                ' Returning early skips Invalidate, so setting the value it already has causes no
                ' repaint.
                If _checked = value Then Return
                _checked = value
                Invalidate()
            End Set
        End Property

        Public Function IsChecked() As Boolean
            Return Checked
        End Function

        Public Sub SetChecked(ByVal value As Boolean)
            Checked = value
        End Sub

        ' Set replaces the joined handlers; Apply adds one to them.
        Public Sub SetCheckedChangedHandler(ByVal handler As CheckedChangedHandler)
            _checkedChanged = handler
        End Sub

        Public Sub ApplyCheckedChangedHandler(ByVal handler As CheckedChangedHandler)
            ' Combine with a Nothing first argument returns the handler alone, so Apply also works
            ' before any Set.
            _checkedChanged = DirectCast([Delegate].Combine(_checkedChanged, handler), CheckedChangedHandler)
        End Sub

        Sub New()
            MyBase.New()
            ' UserPaint means OnPaint draws the whole control; ResizeRedraw repaints on resize
            ' because the box is centred in Height.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            ' Checked toggles before the handler runs, so a handler reading IsChecked sees the new
            ' value.
            Checked = Not Checked
            If _checkedChanged IsNot Nothing Then _checkedChanged(Me)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim G As Graphics = e.Graphics
            ' The box is 14 px, or Height - 2 on a short control: Height 20 gives a 14 px box at
            ' top 3, Height 10 an 8 px box at top 1.
            Dim box As Integer = Math.Min(14, Height - 2)
            Dim boxRect As New Rectangle(1, (Height - box) \ 2, box, box)
            G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Using face As New SolidBrush(BaseColor), mark As New Pen(CheckedColor, 2), text As New SolidBrush(ForeColor), fmt As New StringFormat With {.LineAlignment = StringAlignment.Center}
                G.FillRectangle(face, boxRect)
                If _checked Then
                    ' The tick's points are shares of the box: a 14 px box at (1, 3) gives (3.8,
                    ' 10), (6.88, 13.5) and (12.48, 6.5).
                    G.DrawLines(mark, New PointF() {
                        New PointF(boxRect.Left + box * 0.2F, boxRect.Top + box * 0.5F),
                        New PointF(boxRect.Left + box * 0.42F, boxRect.Top + box * 0.75F),
                        New PointF(boxRect.Left + box * 0.82F, boxRect.Top + box * 0.25F)})
                End If
                ' Text starts 6 px right of the box and is centred vertically by fmt.
                G.DrawString(Me.Text, Font, text, New RectangleF(box + 6, 0, Width - box - 6, Height), fmt)
            End Using
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
