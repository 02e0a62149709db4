' An owner-drawn drop-down-list combo box that paints its own dark face and list items and keeps
' itself 18 px tall. Mouse handlers record a visual state and invalidate, and item drawing also
' invalidates so the face follows the selection. OnPaint draws a base fill, a 40 px button strip
' with three white bars and the current text onto a new bitmap held in the shared
' RenderResources.PaintBuffer, then copies it to the screen. DrawListItem fills each list row with
' the highlight or item colour and writes its text in white.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Text

Namespace App.Controls
Friend Class OwnerDrawComboBox : Inherits ComboBox

    <Category("Colors")>
    Public Property HighlightColor() As Color
        Get
            Return _HighlightColor
        End Get
        Set(ByVal value As Color)
            _HighlightColor = value
        End Set
    End Property

#Region " Control Help  - Getting Positions "
    Dim W, H As Integer
    Dim _StartIndex As Integer
    Dim x, y As Integer
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        State = RenderEnums.ButtonVisualState.Down
        Invalidate()
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        State = RenderEnums.ButtonVisualState.Over
        Invalidate()
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
        State = RenderEnums.ButtonVisualState.Over
        Invalidate()
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        State = RenderEnums.ButtonVisualState.None
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        x = e.Location.X
        y = e.Location.Y
        Me.Invalidate()

        ' The right 41 px act as the button and show a hand cursor; with Width 200, X below 159
        ' gives the I-beam.
        If e.X < Width - 41 Then
            Cursor = Cursors.IBeam
        Else
            Cursor = Cursors.Hand
        End If
    End Sub

#End Region


    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MyBase.OnDrawItem(e)
        ' Mono draws the face's item (ComboBoxEdit) inside each paint; invalidating then would repaint without end.
        If (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit Then Return
        ' Repaints the face for dropped-down rows so it reflects the newly highlighted or selected
        ' item.
        Me.Invalidate()

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Invalidate()
    End Sub
#Region "Select from the drawing"
    Dim State As RenderEnums.ButtonVisualState
    Dim _ItemColor, _BaseColor, _HighlightColor As Color
#End Region

    Sub New()
        ' OnPaint draws the face only with UserPaint, and DrawListItem runs only when owner-drawn.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        ' OwnerDrawFixed gives every row the same ItemHeight, so the 16 set below applies to all
        ' rows.
        DrawMode = DrawMode.OwnerDrawFixed
        DropDownStyle = ComboBoxStyle.DropDownList
        ' Mono sizes a drop-down combo to Font.Height + 8; this font keeps it at the 18 px below.
        Font = New Font("Segoe UI", 6.0F)
        ItemHeight = 16
        _BaseColor = Color.FromArgb(45, 45, 48)
        _ItemColor = Color.FromArgb(63, 63, 70)
        ' The highlight starts from the shared buffer's default fill and can be replaced through
        ' HighlightColor.
        _HighlightColor = RenderResources.PaintBuffer.DefaultFillColor
    End Sub

    Private Property StartIndex() As Integer
        Get
            Return _StartIndex
        End Get
        Set(ByVal value As Integer)
            _StartIndex = value
            ' If SelectedIndex rejects the value, the selection stays as it was, yet _StartIndex
            ' keeps the new value.
            Try
                Me.SelectedIndex = value
            Catch ex As Exception
            End Try
            Me.Invalidate()
        End Set
    End Property

    Public Sub DrawListItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles Me.DrawItem
        ' Index is -1 when there is no item to draw, and then nothing is painted.
        If e.Index >= 0 Then
            e.DrawBackground()
            e.DrawFocusRectangle()

            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            e.Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
            e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
            e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic

            ' The coloured fill covers the whole row, painting over the default background drawn
            ' above.
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                Using fill As New SolidBrush(_HighlightColor)
                    e.Graphics.FillRectangle(fill, e.Bounds)
                End Using
            Else
                Using fill As New SolidBrush(_ItemColor)
                    e.Graphics.FillRectangle(fill, e.Bounds)
                End Using
            End If

            ' Rows use an 8 pt font, larger than the 6 pt control font that only governs the
            ' control's height.
            Using itemFont As New Font("Segoe UI", 8)
                e.Graphics.DrawString(Me.GetItemText(Me.Items(e.Index)), itemFont, Brushes.White,
                New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 2, e.Bounds.Width, e.Bounds.Height))
            End Using
        End If
    End Sub
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Every resize resets the height to 18, so callers cannot make the control taller or
        ' shorter.
        Me.Height = 18
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        W = Width
        H = Height
        Dim s As New Rectangle(0, 0, W, H)
        ' The rectangle starts 40 px from the right edge and is W wide, so only the last 40 px lie
        ' inside the bitmap; for W = 200 the visible strip is x 160 to 199.
        Dim buttonRect As New Rectangle(W - 40, 0, W, H)
        Dim buttonPath As New GraphicsPath

        ' A fresh bitmap the size of the control is made on each paint and stored in the shared
        ' buffer, replacing the one from the previous paint.
        RenderResources.PaintBuffer.Canvas = New Bitmap(Me.Width, Me.Height)
        RenderResources.PaintBuffer.Surface = Graphics.FromImage(RenderResources.PaintBuffer.Canvas)

        Dim ActualDrawing As Graphics = RenderResources.PaintBuffer.Surface

        ActualDrawing.Clear(Color.FromArgb(45, 45, 48))
        ActualDrawing.SmoothingMode = SmoothingMode.HighQuality
        ActualDrawing.PixelOffsetMode = PixelOffsetMode.HighQuality
        ActualDrawing.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        Using fill As New SolidBrush(_BaseColor)
            ActualDrawing.FillRectangle(fill, s)
        End Using

        buttonPath.Reset()
        buttonPath.AddRectangle(buttonRect)
        ActualDrawing.SetClip(buttonPath)
        Using fill As New SolidBrush(_ItemColor)
            ActualDrawing.FillRectangle(fill, buttonRect)
        End Using
        ' Clearing the clip lets the bars and text below draw outside the button strip.
        ActualDrawing.ResetClip()

        ' Three white bars 20 px wide and 6 px apart are drawn in the button strip.
        ActualDrawing.DrawLine(Pens.White, W - 10, 6, W - 30, 6)
        ActualDrawing.DrawLine(Pens.White, W - 10, 12, W - 30, 12)
        ActualDrawing.DrawLine(Pens.White, W - 10, 18, W - 30, 18)
        ActualDrawing.DrawString(Text, Me.Font, Brushes.White, New Point(4, 6), RenderResources.PaintBuffer.TextFormat)
        ' The surface is disposed once drawing ends, but the canvas must stay alive until it has
        ' been copied to the screen below.
        RenderResources.PaintBuffer.Surface.Dispose()
        buttonPath.Dispose()

        e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        e.Graphics.DrawImageUnscaled(RenderResources.PaintBuffer.Canvas, 0, 0)
        RenderResources.PaintBuffer.Canvas.Dispose()
    End Sub
End Class
End Namespace
