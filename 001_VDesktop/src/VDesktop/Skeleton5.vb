' SKELETON (issue 5): shapes only.
Namespace VDesktop
    Public Class CustomFont
        Public Shared ReadOnly Property Font As FontFamily
            Get
                Return FontFamily.GenericSansSerif
            End Get
        End Property
    End Class

    Public Class ImageHolder
        Public Sub DisposeImageOf()
        End Sub
    End Class

    Public Class MoveFormWithoutBorder
        Public Sub New(control As Control, form As Form)
        End Sub
    End Class

    Public Class clsMemory
    End Class

    Public Class frmAbout
        Inherits Form
    End Class
End Namespace
