Imports NativeInterop
Imports OpacityEffects

Namespace VDesktop
''' <summary>The desktop icon list (SysListView32 in SHELLDLL_DefView, under Progman or a WorkerW).</summary>
Public Class DesktopIcons
    ''' <summary>
    ''' First looks under Progman; when the icons are not there, it walks the top-level WorkerW
    ''' windows in order until one holds SHELLDLL_DefView.
    ''' </summary>
    Public Shared Function FindIconList() As IntPtr
        Dim defView As IntPtr = NativeMethods.FindWindowEx(NativeMethods.FindWindow("Progman", Nothing), IntPtr.Zero, "SHELLDLL_DefView", Nothing)
        Dim worker As IntPtr = IntPtr.Zero
        Do While defView = IntPtr.Zero
            worker = NativeMethods.FindWindowEx(IntPtr.Zero, worker, "WorkerW", Nothing)
            ' No WorkerW left to try means no icon list was found.
            If worker = IntPtr.Zero Then Return IntPtr.Zero
            defView = NativeMethods.FindWindowEx(worker, IntPtr.Zero, "SHELLDLL_DefView", Nothing)
        Loop
        ' May still be IntPtr.Zero if the view has no SysListView32 child.
        Return NativeMethods.FindWindowEx(defView, IntPtr.Zero, "SysListView32", Nothing)
    End Function

    ''' <summary>Alpha 0-255 of the icon list, 255 = opaque; clickThrough as in WindowOpacity.SetOpacity.</summary>
    Public Sub SetTransparentIcon(alpha As Integer, clickThrough As Boolean)
        Dim list As IntPtr = FindIconList()
        ' CByte throws OverflowException for alpha outside 0-255; nothing changes when the list is
        ' not found.
        If list <> IntPtr.Zero Then Call New WindowOpacity(list).SetOpacity(CByte(alpha), clickThrough)
    End Sub
End Class
End Namespace
