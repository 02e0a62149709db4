Imports NativeInterop

Namespace VDesktop
''' <summary>
''' Places a form on the desktop layer behind the icons: message 0x052C makes the shell put a
''' WorkerW window behind the one that holds the icons (SHELLDLL_DefView), and the form becomes
''' its child.
''' </summary>
Public Class DesktopLayer
    Public Shared Function Attach(form As Form) As Boolean
        Dim result As IntPtr
        NativeMethods.SendMessageTimeout(NativeMethods.FindWindow("Progman", Nothing), &H52C, IntPtr.Zero, IntPtr.Zero, NativeMethods.SMTO_NORMAL, 1000, result)

        Dim workerw As IntPtr = IntPtr.Zero
        NativeMethods.EnumWindows(Function(top, param)
                                      If NativeMethods.FindWindowEx(top, IntPtr.Zero, "SHELLDLL_DefView", Nothing) <> IntPtr.Zero Then
                                          workerw = NativeMethods.FindWindowEx(IntPtr.Zero, top, "WorkerW", Nothing)
                                      End If
                                      Return True
                                  End Function, IntPtr.Zero)
        If workerw = IntPtr.Zero Then Return False
        NativeMethods.SetParent(form.Handle, workerw)
        Return True
    End Function
End Class
End Namespace
