Imports System.Runtime.InteropServices
Imports System.Text
Imports VDesktop.ThumbnailGenerator

Namespace NativeInterop
''' <summary>
''' Values for ShowWindow's nCmdShow: 0 hides the window and 5 shows it at its current size and
''' position.
''' </summary>
Public Enum ShowWindowCommands
    Hide = 0
    Show = 5
End Enum

''' <summary>
''' Sequential layout keeps the Win32 order left, top, right, bottom for GetWindowRect to fill;
''' Right and Bottom are edges, not a width and height.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure RECT
    Public Left, Top, Right, Bottom As Integer
End Structure

''' <summary>
''' cbSize must hold the structure's size (8 bytes) before GetLastInputInfo is called, or the call
''' fails; dwTime is the tick count in milliseconds at the last input.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure LASTINPUTINFO
    Public cbSize As UInteger
    Public dwTime As UInteger
End Structure

<StructLayout(LayoutKind.Sequential)>
Public Structure NativeSize
    Public Width, Height As Integer
End Structure

''' <summary>
''' The shell interface that turns a shell item into a bitmap; it derives straight from IUnknown and
''' has the single method GetImage.
''' </summary>
<ComImport, Guid("bcc18b79-ba16-442f-80c4-8a59c30c463b"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Public Interface IShellItemImageFactory
    ''' <summary>
    ''' PreserveSig returns the HRESULT (0 on success) instead of throwing; phbm receives an HBITMAP
    ''' that the caller owns and must free with DeleteObject.
    ''' </summary>
    <PreserveSig> Function GetImage(size As NativeSize, flags As ThumbnailOptions, ByRef phbm As IntPtr) As Integer
End Interface

Public Class NativeMethods
    Public Const GWL_EXSTYLE As Integer = -20
    ''' <summary>
    ''' WS_EX_TRANSPARENT lets mouse input fall through to the windows below; WS_EX_LAYERED must be
    ''' set before SetLayeredWindowAttributes has any effect.
    ''' </summary>
    Public Const WS_EX_TRANSPARENT As Integer = &H20
    Public Const WS_EX_LAYERED As Integer = &H80000
    ''' <summary>
    ''' With LWA_ALPHA only bAlpha is used and crKey is ignored.
    ''' </summary>
    Public Const LWA_ALPHA As UInteger = 2
    Public Const SMTO_NORMAL As UInteger = 0

    ''' <summary>
    ''' The callback returns True to go on to the next top-level window and False to stop the
    ''' enumeration.
    ''' </summary>
    Public Delegate Function EnumWindowsProc(hWnd As IntPtr, lParam As IntPtr) As Boolean

    <DllImport("user32.dll")>
    Public Shared Function ShowWindow(hWnd As IntPtr, nCmdShow As ShowWindowCommands) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function FindWindow(lpClassName As String, lpWindowName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Searches the children of hwndParent that come after hwndChildAfter; IntPtr.Zero starts at
    ''' the first child, and IntPtr.Zero comes back when none matches.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function FindWindowEx(hwndParent As IntPtr, hwndChildAfter As IntPtr, lpszClass As String, lpszWindow As String) As IntPtr
    End Function

    ''' <summary>
    ''' Returns zero when the send fails or uTimeout milliseconds pass; the window's reply comes
    ''' back in lpdwResult.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function SendMessageTimeout(hWnd As IntPtr, Msg As UInteger, wParam As IntPtr, lParam As IntPtr, fuFlags As UInteger, uTimeout As UInteger, ByRef lpdwResult As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Shared Function EnumWindows(lpEnumFunc As EnumWindowsProc, lParam As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The StringBuilder's capacity must be at least nMaxCount; the return is the count of
    ''' characters copied.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function GetWindowText(hWnd As IntPtr, lpString As StringBuilder, nMaxCount As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function GetClassName(hWnd As IntPtr, lpClassName As StringBuilder, nMaxCount As Integer) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function GetWindowRect(hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    End Function

    <DllImport("user32.dll")>
    Public Shared Function IsWindowVisible(hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll")>
    Public Shared Function SetParent(hWndChild As IntPtr, hWndNewParent As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' The 32-bit forms take the style as an Integer; SetWindowLong returns the previous value.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function GetWindowLong(hWnd As IntPtr, nIndex As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function SetWindowLong(hWnd As IntPtr, nIndex As Integer, dwNewLong As Integer) As Integer
    End Function

    <DllImport("user32.dll")>
    Public Shared Function SetLayeredWindowAttributes(hWnd As IntPtr, crKey As UInteger, bAlpha As Byte, dwFlags As UInteger) As Boolean
    End Function

    ''' <summary>
    ''' Returns False when the window has no layered attributes, which WindowOpacity.GetOpacity
    ''' reports as 255.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function GetLayeredWindowAttributes(hWnd As IntPtr, ByRef pcrKey As UInteger, ByRef pbAlpha As Byte, ByRef pdwFlags As UInteger) As Boolean
    End Function

    <DllImport("user32.dll")>
    Public Shared Function GetLastInputInfo(ByRef plii As LASTINPUTINFO) As Boolean
    End Function

    ''' <summary>
    ''' riid is passed by reference as the GUID of the interface that ppv should receive.
    ''' </summary>
    <DllImport("shell32.dll", CharSet:=CharSet.Unicode)>
    Public Shared Function SHCreateItemFromParsingName(pszPath As String, pbc As IntPtr, ByRef riid As Guid, <MarshalAs(UnmanagedType.Interface)> ByRef ppv As IShellItemImageFactory) As Integer
    End Function

    <DllImport("gdi32.dll")>
    Public Shared Function DeleteObject(hObject As IntPtr) As Boolean
    End Function
End Class
End Namespace
