' A Windows Forms control that wraps a borderless TextBox, inset 5 pixels from its edges, and
' paints a filled field behind it. The option properties keep their values in backing fields and
' pass them on to the inner box. Text flows both ways: the outer setter writes into the inner box,
' and the inner box's TextChanged writes back into the outer Text. Resizing and font changes keep
' the inner box 10 pixels narrower than the control, and single-line mode fixes the control's
' height at the inner height plus 11. Painting draws into a bitmap held in
' RenderResources.PaintBuffer and then copies it to the screen.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Namespace TextBoxControls

    <DefaultEvent("TextChanged")> _
    Friend Class BorderedTextBox
        Inherits Control

#Region " Flags "
        ''' <summary>
        ''' Set by the mouse handlers below, each of which then calls Invalidate.
        ''' </summary>
        Private State As MouseState
#End Region

        ''' <summary>
        ''' Recomputed in every OnPaint as Width - 1, so a 100-pixel-wide control gives a 99-wide
        ''' rectangle that ends on its last pixel column.
        ''' </summary>
        Private W As Integer
        Private H As Integer
        ''' <summary>
        ''' WithEvents is what lets the Handles clauses below bind to the inner box's TextChanged
        ''' and KeyDown.
        ''' </summary>
        WithEvents TB As TextBox
        Private _TextAlign As HorizontalAlignment
        Private _MaxLength As Integer
        Private _ReadOnly As Boolean
        Private _UsePasswordChar As Boolean
        Private _Multiline As Boolean

        ''' <summary>
        ''' This field and _TextColor reach the inner box only inside OnPaint, and their setters do
        ''' not invalidate, so a change shows at the next repaint.
        ''' </summary>
        Private _FieldBackColor As Color
        Private _TextColor As Color
        Private _AccentColor As Color

        <Category("Options")> _
        Public Property TextAlign() As HorizontalAlignment
            Get
                Return _TextAlign
            End Get
            Set(ByVal v As HorizontalAlignment)
                _TextAlign = v
                If TB IsNot Nothing Then
                    TB.TextAlign = v
                End If
            End Set
        End Property

        <Category("Options")> _
        Public Property MaxLength() As Integer
            Get
                Return _MaxLength
            End Get
            Set(ByVal v As Integer)
                _MaxLength = v
                If TB IsNot Nothing Then
                    TB.MaxLength = v
                End If
            End Set
        End Property

        <Category("Options")> _
        Public Property [ReadOnly]() As Boolean
            Get
                Return _ReadOnly
            End Get
            Set(ByVal v As Boolean)
                _ReadOnly = v
                If TB IsNot Nothing Then
                    TB.ReadOnly = v
                End If
            End Set
        End Property

        <Category("Options")> _
        Public Property UsePasswordChar() As Boolean
            Get
                Return _UsePasswordChar
            End Get
            Set(ByVal v As Boolean)
                _UsePasswordChar = v
                If TB IsNot Nothing Then
                    TB.UseSystemPasswordChar = v
                End If
            End Set
        End Property

        <Category("Options")> _
        Public Property Multiline() As Boolean
            Get
                Return _Multiline
            End Get
            Set(ByVal v As Boolean)
                _Multiline = v
                If TB IsNot Nothing Then
                    TB.Multiline = v

                    ' In multiline mode the inner box follows the control's height. In single-line
                    ' mode the TextBox sizes itself from its font, so the control adapts instead:
                    ' an inner height of 20 gives 31. Setting Me.Height also runs OnResize, which
                    ' applies the same rule.
                    If v Then
                        TB.Height = Me.Height - 11
                    Else
                        Me.Height = TB.Height + 11
                    End If
                End If
            End Set
        End Property

        <Category("Options")> _
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal v As String)
                ' Assigning TB.Text raises TB.TextChanged, and OnBaseTextChanged then writes the
                ' same string back through this setter.
                MyBase.Text = v
                If TB IsNot Nothing Then
                    TB.Text = v
                End If
            End Set
        End Property

        <Category("Options")> _
        Public Overrides Property Font() As System.Drawing.Font
            Get
                Return MyBase.Font
            End Get
            Set(ByVal v As System.Drawing.Font)
                MyBase.Font = v
                If TB IsNot Nothing Then
                    TB.Font = v
                    TB.Location = New Point(5, 5)
                End If

                ' A new font changes the single-line TextBox height, so the outer height is
                ' recomputed after the font is applied.
                If TB IsNot Nothing Then
                    TB.Width = Me.Width - 10
                    If Not _Multiline Then Me.Height = TB.Height + 11
                End If
            End Set
        End Property

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            ' The inner box is added when the control is created rather than in the constructor,
            ' and the Contains check prevents adding it twice.
            If Not Me.Controls.Contains(TB) Then Me.Controls.Add(TB)
        End Sub

        Sub New()
            MyBase.New()
            ' OnTextChanged sets a transparent BackColor, which needs SupportsTransparentBackColor.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            ' Width here is still the construction-time width; OnResize sets the inner width again
            ' once the control is sized.
            TB = New TextBox With {.BorderStyle = BorderStyle.None, .Location = New Point(5, 5), .Width = Width - 10}
            _MaxLength = TB.MaxLength
        End Sub

        Private Sub OnBaseTextChanged(ByVal s As Object, ByVal e As EventArgs) Handles TB.TextChanged
            ' Edits typed into the inner box go through the overridden Text setter, so this
            ' control's own TextChanged is raised for them.
            Me.Text = TB.Text
        End Sub

        Private Sub OnBaseKeyDown(ByVal s As Object, ByVal e As KeyEventArgs) Handles TB.KeyDown
            ' Only Ctrl+C and Ctrl+A are handled here. SuppressKeyPress stops the keystroke from
            ' going any further, and all other keys pass through untouched.
            If e.Control AndAlso e.KeyCode = Keys.C Then
                TB.Copy()
                e.SuppressKeyPress = True
            ElseIf e.Control AndAlso e.KeyCode = Keys.A Then
                TB.SelectAll()
                e.SuppressKeyPress = True
            End If
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            ' A 5-pixel left and top inset plus Width - 10 leaves a 5-pixel margin on the right.
            TB.Location = New Point(5, 5)
            TB.Width = Me.Width - 10
            If _Multiline Then
                TB.Height = Me.Height - 11
            Else
                Me.Height = TB.Height + 11
            End If
            ' The base call comes last, so Resize subscribers see the adjusted layout.
            MyBase.OnResize(e)
        End Sub

        <Category("Colors")> _
        Public Property TextColor() As Color
            Get
                Return _TextColor
            End Get
            Set(ByVal v As Color)
                _TextColor = v
            End Set
        End Property

        ''' <summary>
        ''' ForeColor and TextColor share _TextColor; the base ForeColor is never assigned here.
        ''' </summary>
        Public Overrides Property ForeColor() As Color
            Get
                Return _TextColor
            End Get
            Set(ByVal v As Color)
                _TextColor = v
            End Set
        End Property

        Public Function GetFieldBackColor() As Color
            Return _FieldBackColor
        End Function

        Public Sub SetFieldBackColor(ByVal value As Color)
            _FieldBackColor = value
        End Sub

#Region " States "
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            State = MouseState.Down
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            State = MouseState.Over
            ' Releasing the mouse anywhere on the control, margins included, puts focus in the
            ' inner box.
            TB.Focus()
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            State = MouseState.Over
            Invalidate()
            ' Hovering moves focus into the inner box only when it is editable.
            If _ReadOnly = False Then
                TB.Focus()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            State = MouseState.None
            Invalidate()
        End Sub

#End Region

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Me.BackColor = Color.Transparent
            Invalidate()
        End Sub

#Region " Paint "
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            ' A new bitmap sized to the control is made on each paint. The bitmap and its Graphics
            ' are both disposed before this method returns, so they are only usable during
            ' painting.
            RenderResources.PaintBuffer.Buffer = New Bitmap(Width, Height)
            RenderResources.PaintBuffer.BufferGraphics = Graphics.FromImage(RenderResources.PaintBuffer.Buffer)
            W = Width - 1
            H = Height - 1
            Dim G1 As New Rectangle(0, 0, W, H)
            Dim g As Graphics = RenderResources.PaintBuffer.BufferGraphics
            With g
                .SmoothingMode = SmoothingMode.HighQuality
                .PixelOffsetMode = PixelOffsetMode.HighQuality
                .TextRenderingHint = TextRenderingHint.ClearTypeGridFit
                .Clear(Me.BackColor)

                ' The field and text colours are pushed to the inner box on every paint, so it
                ' matches the filled rectangle.
                TB.BackColor = _FieldBackColor
                TB.ForeColor = _TextColor
                Using fill As New SolidBrush(_FieldBackColor)
                    .FillRectangle(fill, G1)
                End Using
            End With
            ' Paint handlers draw on e.Graphics at this point, before the buffered bitmap is drawn
            ' over the same area.
            MyBase.OnPaint(e)
            RenderResources.PaintBuffer.BufferGraphics.Dispose()
            e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
            e.Graphics.DrawImageUnscaled(RenderResources.PaintBuffer.Buffer, 0, 0)
            RenderResources.PaintBuffer.Buffer.Dispose()
        End Sub
#End Region

    End Class

End Namespace
