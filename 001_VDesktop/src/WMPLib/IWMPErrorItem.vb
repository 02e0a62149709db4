' Embedded COM interop types for Windows Media Player error reporting: IWMPError gives a count and
' indexed error items, IWMPErrorItem2 adds a numeric code and a text description to an item, and
' WMPPlayState lists the player states.
Imports System.Runtime.InteropServices

Namespace WMPLib
  <ComImport, Guid("F75CCEC0-C67C-475C-931E-8719870BEE7D"), TypeIdentifier()> _
  Public Interface IWMPErrorItem2
    Inherits IWMPErrorItem
    <DispId(901)> _
    ReadOnly Property errorCode() As Integer
    <DispId(902)> _
    ReadOnly Property errorDescription() As <MarshalAs(UnmanagedType.BStr)> String
  End Interface
  <ComImport, Guid("A12DCF7D-14AB-4C1B-A8CD-63909F06025B"), TypeIdentifier()> _
  Public Interface IWMPError
    <DispId(852)> _
    ReadOnly Property errorCount() As Integer
    <DispId(853)> _
    Default ReadOnly Property Item(<[In]()> ByVal dwIndex As Integer) As <MarshalAs(UnmanagedType.Interface)> IWMPErrorItem
  End Interface
  <TypeIdentifier("6bf52a50-394a-11d3-b153-00c04f79faa6", "WMPLib.WMPPlayState")> _
  Public Enum WMPPlayState
    wmppsUndefined
    wmppsStopped
    wmppsPaused
    wmppsPlaying
    wmppsScanForward
    wmppsScanReverse
    wmppsBuffering
    wmppsWaiting
    wmppsMediaEnded
    wmppsTransitioning
    wmppsReady
    wmppsReconnecting
    wmppsLast
  End Enum
End Namespace
