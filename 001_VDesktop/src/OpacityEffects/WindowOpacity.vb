Imports NativeInterop

Namespace OpacityEffects
''' <summary>
''' The opacity of one window, as a layered window's alpha (0-255).
''' </summary>
Public Class WindowOpacity
    Private ReadOnly _handle As IntPtr

    Public Sub New(handle As IntPtr)
        _handle = handle
    End Sub

    ''' <summary>Makes the window layered and fully opaque.</summary>
    Public Sub MakeLayered()
        SetOpacity(255, False)
    End Sub

    Public Function GetOpacity() As Byte
        Dim key As UInteger, alpha As Byte, flags As UInteger
        If NativeMethods.GetLayeredWindowAttributes(_handle, key, alpha, flags) Then Return alpha
        Return 255
    End Function

    ''' <summary>clickThrough lets the mouse pass through the window to what lies below.</summary>
    Public Sub SetOpacity(value As Byte, clickThrough As Boolean)
        Dim style As Integer = NativeMethods.GetWindowLong(_handle, NativeMethods.GWL_EXSTYLE) And Not NativeMethods.WS_EX_TRANSPARENT
        If clickThrough Then style = style Or NativeMethods.WS_EX_TRANSPARENT
        NativeMethods.SetWindowLong(_handle, NativeMethods.GWL_EXSTYLE, style Or NativeMethods.WS_EX_LAYERED)
        NativeMethods.SetLayeredWindowAttributes(_handle, 0, value, NativeMethods.LWA_ALPHA)
    End Sub

    ''' <summary>Drops the layered style: the window is drawn opaque again.</summary>
    Public Sub DropLayered()
        Dim style As Integer = NativeMethods.GetWindowLong(_handle, NativeMethods.GWL_EXSTYLE)
        NativeMethods.SetWindowLong(_handle, NativeMethods.GWL_EXSTYLE, style And Not (NativeMethods.WS_EX_LAYERED Or NativeMethods.WS_EX_TRANSPARENT))
    End Sub
End Class
End Namespace
