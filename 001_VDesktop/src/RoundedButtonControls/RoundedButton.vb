' Draws a custom WinForms button through an off-screen bitmap, tinting its fill by mouse state
' and, when the gloss option is on, clipping it to a rounded outline. The mouse overrides set a
' visual state and invalidate, and OnPaint reads that state with the two colors and the gloss
' flag. Before drawing, OnPaint scans sibling RoundedButton controls in the parent so that corners
' facing a neighbouring button stay square, letting adjacent buttons join into one shape.
Imports System, System.Drawing, System.Drawing.Drawing2D
Imports System.ComponentModel, System.Windows.Forms
Imports System.Drawing.Text

Namespace RoundedButtonControls
Partial Friend Class RoundedButton
    Inherits Control

#Region "Variables"
    ''' <summary>
    ''' W and H are refreshed from Width and Height at the start of each paint; _state starts at Out
    ''' and afterwards changes only in the mouse overrides.
    ''' </summary>
    Private W As Integer, H As Integer, _state As RenderEnums.ButtonVisualState
    Private _showGlossEffect As Boolean
    Private _fillColor, _textColor As Color
#End Region

#Region "Properties"

    <Category("Colors")>
    Public Property FillColor() As Color
        Get
            Return _fillColor
        End Get
        Set(ByVal value As Color)
            ' The setter only stores the color, so the change shows at the next paint, such as
            ' after a resize, a mouse event or an explicit Invalidate.
            _fillColor = value
        End Set
    End Property
    <Category("Colors")>
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property
    <Category("Options")>
    Public Property ShowGlossEffect As Boolean
        Get
            Return _showGlossEffect
        End Get
        Set(ByVal value As Boolean)
            ' When true, fills use the rounded path; when false, they cover the full rectangle.
            _showGlossEffect = value
        End Set
    End Property
#End Region

#Region " Control Help : Rectangle Property , Sides Detector  "

    ''' <summary>
    ''' Returns one flag per side where another RoundedButton touches or overlaps it exactly in
    ''' line: 0 right, 1 above, 2 left, 3 below. Parent must be set, since its Controls are read.
    ''' </summary>
    Private Function ControlSides() As Boolean()
        Dim join(3) As Boolean
        For Each Q As Control In Parent.Controls
            If TypeOf Q Is RoundedButton Then
                Dim Ctrl As RoundedButton = DirectCast(Q, RoundedButton)
                ' Self is skipped, and so is any button whose bounds, grown by one pixel on each
                ' side, miss this one, so buttons meeting edge to edge still count as touching.
                If (Ctrl Is Me Or Not ControlRectangle.IntersectsWith(Rectangle.Inflate(Ctrl.ControlRectangle, 1, 1))) Then Continue For
                ' Atan2 takes the horizontal offset as y and the vertical as x, and dividing by a
                ' right angle maps straight directions to whole numbers: a neighbour with the same
                ' Left and a smaller Top gives 0, one directly left gives 1, one directly below
                ' gives 2, one directly right gives -1, and diagonals give fractions.
                Dim id As Double = (Math.Atan2(Left - Ctrl.Left, Top - Ctrl.Top) * 2 / Math.PI)
                ' Only whole values pass, so a neighbour counts only when it shares exactly the
                ' same Left or Top; id + 1 turns -1..2 into indices 0..3. Two buttons at the same
                ' position give 0 and mark the above side.
                If CLng(id) \ 1 = id Then
                    join(CInt(id + 1)) = True
                End If
            End If
        Next
        Return join
    End Function
    Private ReadOnly Property ControlRectangle() As Rectangle
        Get
            ' Built from Left and Top, so it is in parent coordinates, the same space as every
            ' sibling's rectangle.
            Return New Rectangle(Left, Top, Width, Height)
        End Get
    End Property

#End Region

#Region " Mouse Handling "

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        _state = RenderEnums.ButtonVisualState.Down
        Invalidate()
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Releasing returns to Over rather than Out, since the pointer is taken to still be on the
        ' button; only leaving sets Out.
        _state = RenderEnums.ButtonVisualState.Over
        Invalidate()
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        _state = RenderEnums.ButtonVisualState.Over
        Invalidate()
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        _state = RenderEnums.ButtonVisualState.Out
        Invalidate()
    End Sub

#End Region

#Region " Size Handling "

    ''' <summary>
    ''' Only forwards the call; the redraw after resizing comes from the ResizeRedraw style set in
    ''' the constructor.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
    End Sub

#End Region

    Protected Overrides Sub OnCreateControl()

        MyBase.OnCreateControl()
    End Sub

    Sub New()
        MyBase.New()
        InitializeInstance(Me)
        _state = RenderEnums.ButtonVisualState.Out
        _showGlossEffect = False
        _fillColor = RenderResources.PaintBuffer.DefaultFillColor
        _textColor = Color.FromArgb(243, 243, 243)
        ' SupportsTransparentBackColor is needed before the Transparent BackColor below can be
        ' assigned.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        DoubleBuffered = True
        Size = New Size(106, 32)
        BackColor = Color.Transparent
        Font = New Font("Segoe UI", 12.0F)
        Cursor = Cursors.Hand
    End Sub

#Region " Draw Control "

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' A new bitmap sized to the control is made on every paint and disposed at the end of this
        ' method.
        RenderResources.PaintBuffer.BufferBitmap = New Bitmap(Width, Height)
        RenderResources.PaintBuffer.BufferGraphics = Graphics.FromImage(RenderResources.PaintBuffer.BufferBitmap)
        W = Width
        H = Height
        Dim sides As Boolean() = ControlSides()
        ' Each corner flag combines two adjacent sides (left and above, above and right, below and
        ' right, below and left), so a neighbour on one side squares both corners touching that
        ' side.
        Dim path As GraphicsPath = RenderResources.PaintBuffer.CreateRoundedPath(0.0F, 0.0F, W, H, 0.3F, Not (sides(2) Or sides(1)), Not (sides(1) Or sides(0)), Not (sides(3) Or sides(0)), Not (sides(3) Or sides(2)))
        Dim rect As Rectangle = New Rectangle(0, 0, W, H)

        Dim G As Graphics = RenderResources.PaintBuffer.BufferGraphics
        G.SmoothingMode = SmoothingMode.HighQuality
        G.PixelOffsetMode = PixelOffsetMode.HighQuality
        G.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        G.Clear(BackColor)
        Using fill As New SolidBrush(_fillColor), textBrush As New SolidBrush(_textColor),
              shade As New SolidBrush(Color.FromArgb(20, Color.Black)), light As New SolidBrush(Color.FromArgb(20, Color.White))
            Select Case _state
                Case RenderEnums.ButtonVisualState.Down
                    If ShowGlossEffect Then
                        G.FillPath(fill, path)
                        G.FillPath(shade, path)
                        G.DrawString(Text, Font, textBrush, rect, RenderResources.PaintBuffer.CenterFormat)
                    Else
                        ' Without gloss the whole rectangle is filled, so the path and the side
                        ' scan change nothing visible.
                        G.FillRectangle(fill, rect)
                        G.FillRectangle(shade, rect)
                        G.DrawString(Text, Font, textBrush, rect, RenderResources.PaintBuffer.CenterFormat)
                    End If
                Case RenderEnums.ButtonVisualState.Out
                    If ShowGlossEffect Then
                        G.FillPath(fill, path)
                        G.DrawString(Text, Font, textBrush, rect, RenderResources.PaintBuffer.CenterFormat)
                    Else
                        G.FillRectangle(fill, rect)
                        G.DrawString(Text, Font, textBrush, rect, RenderResources.PaintBuffer.CenterFormat)
                    End If
                Case RenderEnums.ButtonVisualState.Over

                    If ShowGlossEffect Then
                        G.FillPath(fill, path)
                        G.FillPath(light, path)
                        G.DrawString(Text, Font, textBrush, rect, RenderResources.PaintBuffer.CenterFormat)
                    Else
                        G.FillRectangle(fill, rect)
                        G.FillRectangle(light, rect)
                        G.DrawString(Text, Font, textBrush, rect, RenderResources.PaintBuffer.CenterFormat)
                    End If
            End Select
        End Using
        path.Dispose()
        G = Nothing
        MyBase.OnPaint(e)
        ' The buffer graphics is disposed before the bitmap is copied to the screen; the bitmap
        ' itself is disposed only after DrawImageUnscaled has read it.
        RenderResources.PaintBuffer.BufferGraphics.Dispose()
        e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        e.Graphics.DrawImageUnscaled(RenderResources.PaintBuffer.BufferBitmap, 0, 0)
        RenderResources.PaintBuffer.BufferBitmap.Dispose()
    End Sub

#End Region

End Class
End Namespace
