' Embedded COM interop view of Windows Media Player transport controls: play, pause and stop, plus
' reading or setting currentPosition to seek, each member bound to its dispatch ID.
Imports System.Runtime.InteropServices

Namespace WMPLib
  <ComImport(), Guid("74C09E02-F828-11D2-A74B-00A0C905F36E"), TypeIdentifier()> _
  Public Interface IWMPControls
    <DispId(62)> _
    Default ReadOnly Property isAvailable(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal bstrItem As String) As Boolean
    <DispId(51)> _
    Sub play()
    <DispId(52)> _
    Sub [stop]()
    <DispId(53)> _
    Sub pause()

    <DispId(56)> _
    Property currentPosition() As Double
  End Interface
End Namespace
