' SKELETON (issue 4): shapes only, to be replaced by the real controls, one file each.
Namespace VDesktop
    Public Class FormSkin
        Inherits ContainerControl
        Public Property ajv5POlsOC As Color
        Public Property S9s5cmmMy2 As Color
        Public Property xM656BZTjf As Color
        Public Property hDV5sXI5lQ As Color
    End Class

    Public Class FlatGroupBox
        Inherits ContainerControl
        Public Property okfAKE7sYX As Color
        Public Sub DETAxjEY40(value As Boolean)
        End Sub
    End Class

    Public Class FlatButton
        Inherits Control
        Public Property CA4C5hlJrx As Color
        Public Property DaQCmS8iOT As Boolean
        Public Property kdiCXltBrF As Color
    End Class

    Public Class FlatStaticText
        Inherits Control
        Public Property GDnCbiLmx4 As Color
        Public Property MV9CsUJSDQ As Color
    End Class

    Public Class CheckBoxControl
        Inherits Control
        Public Delegate Sub CheckedChangedHandler(sender As Object)
        Public Enum nUYp816yjW8KtWus2PT
            Cg22VnP
        End Enum
        Public Property oDfXNHhGKa As Color
        Public Property JIUXvGqPqa As Color
        Public Property g07XmAJSyR As nUYp816yjW8KtWus2PT
        Public Property Checked As Boolean
        Public Sub tkWXCBJuET(value As Boolean)
        End Sub
        Public Function IsChecked() As Boolean
            Return Checked
        End Function
        Public Sub SetChecked(value As Boolean)
        End Sub
        Public Sub SetCheckedChangedHandler(handler As CheckedChangedHandler)
        End Sub
        Public Sub ApplyCheckedChangedHandler(handler As CheckedChangedHandler)
        End Sub
    End Class

    Public Class TrackBarControl
        Inherits Control
        Public Enum fm7V3n6DIwpxR0rbuuO
            Hb3CB6n
        End Enum
        Public Event ValueChanged(sender As Object)
        Public Property bw6mTo5DqT As Color
        Public Property JOOm1fkKoE As Color
        Public Property Value As Integer
        Public Sub YIRmsajvLx(value As Integer)
        End Sub
        Public Sub fx2mbNkQ6D(value As Integer)
        End Sub
        Public Sub cX9mcE23Ra(value As Boolean)
        End Sub
        Public Sub mr9mmgReVk(value As fm7V3n6DIwpxR0rbuuO)
        End Sub
        Public Sub kHRmPE46lb(value As Integer)
        End Sub
    End Class

    Public Class FlatToolTipLabel
        Inherits Label
    End Class

    Public Class CoolTrackBar
        Inherits TrackBar
        Public Property GrooveBorderColor As Color
        Public Property GrooveColor As Color
        Public Property GrooveSize As Integer
    End Class
End Namespace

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
    Public Module PaintBuffer
        Public Canvas As Bitmap
        Public BufferBitmap As Bitmap
        Public Buffer As Bitmap
        Public Surface As Graphics
        Public BufferGraphics As Graphics
        Public TextFormat As New StringFormat
        Public CenterFormat As New StringFormat
        Public DefaultFillColor As Color
        Public Function CreateRoundedPath(x As Single, y As Single, width As Integer, height As Integer, radius As Single, topLeft As Boolean, topRight As Boolean, bottomRight As Boolean, bottomLeft As Boolean) As Drawing2D.GraphicsPath
            Throw New NotImplementedException()
        End Function
    End Module
End Namespace

Namespace RoundedButtonControls
    Partial Friend Class RoundedButton
        Private Sub InitializeInstance(target As RoundedButton)
        End Sub
    End Class
End Namespace
