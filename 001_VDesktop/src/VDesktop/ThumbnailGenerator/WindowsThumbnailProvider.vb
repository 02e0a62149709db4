Imports System.Runtime.InteropServices
Imports NativeInterop

Namespace VDesktop.ThumbnailGenerator
''' <summary>The Windows shell's thumbnail of a file (IShellItemImageFactory); throws when there is none.</summary>
Public Class WindowsThumbnailProvider
    Public Shared Function GetThumbnail(fileName As String, width As Integer, height As Integer, options As ThumbnailOptions) As Bitmap
        ' The interface's GUID is passed as the IID asked of the shell item.
        Dim iid As Guid = GetType(IShellItemImageFactory).GUID
        Dim factory As IShellItemImageFactory = Nothing
        ' A failing HRESULT, e.g. for a path that cannot be parsed, becomes an exception here.
        Marshal.ThrowExceptionForHR(NativeMethods.SHCreateItemFromParsingName(fileName, IntPtr.Zero, iid, factory))
        Dim hBitmap As IntPtr
        Try
            Marshal.ThrowExceptionForHR(factory.GetImage(New NativeSize With {.Width = width, .Height = height}, options, hBitmap))
        Finally
            ' The COM object is released even when GetImage throws.
            Marshal.ReleaseComObject(factory)
        End Try
        Try
            ' FromHbitmap makes a GDI+ bitmap of its own, so the GDI handle is deleted in every
            ' case, including when the conversion throws.
            Return Image.FromHbitmap(hBitmap)
        Finally
            NativeMethods.DeleteObject(hBitmap)
        End Try
    End Function
End Class
End Namespace
