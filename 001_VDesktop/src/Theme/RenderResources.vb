Public Module RenderEnums
    Public Enum ButtonVisualState
        None
        Down
        Over
        Out
    End Enum
End Module

Public Enum MouseState
    None
    Over
    Down
End Enum

Namespace RenderResources
    ''' <summary>
    ''' The buffer each owner-drawn control paints into before one copy to the screen; the
    ''' controls make and dispose the bitmap and its Graphics on every paint.
    ''' </summary>
    Public Module PaintBuffer
        Public Canvas As Bitmap
        Public BufferBitmap As Bitmap
        Public Buffer As Bitmap
        Public Surface As Graphics
        Public BufferGraphics As Graphics
        Public TextFormat As New StringFormat With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Near}
        Public CenterFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        Public DefaultFillColor As Color = Color.FromArgb(35, 168, 109)

        ''' <summary>
        ''' radius is a share of the shorter side (0.3 on a 32 px high button gives 9.6 px). A
        ''' corner whose flag is False stays square.
        ''' </summary>
        Public Function CreateRoundedPath(x As Single, y As Single, width As Integer, height As Integer, radius As Single, topLeft As Boolean, topRight As Boolean, bottomRight As Boolean, bottomLeft As Boolean) As Drawing2D.GraphicsPath
            Dim d As Single = Math.Min(Math.Min(width, height) * radius * 2, Math.Min(width, height))
            Dim r As Single = x + width, b As Single = y + height
            Dim path As New Drawing2D.GraphicsPath
            If topLeft AndAlso d > 0 Then path.AddArc(x, y, d, d, 180, 90) Else path.AddLine(x, y, x, y)
            If topRight AndAlso d > 0 Then path.AddArc(r - d, y, d, d, 270, 90) Else path.AddLine(r, y, r, y)
            If bottomRight AndAlso d > 0 Then path.AddArc(r - d, b - d, d, d, 0, 90) Else path.AddLine(r, b, r, b)
            If bottomLeft AndAlso d > 0 Then path.AddArc(x, b - d, d, d, 90, 90) Else path.AddLine(x, b, x, b)
            path.CloseFigure()
            Return path
        End Function
    End Module
End Namespace
