' Embedded COM view of Windows Media Player settings: mute, volume and whether the player shows
' its own error dialogs.
Imports System.Runtime.InteropServices

Namespace WMPLib
  <ComImport(), Guid("9104D1AB-80C9-4FED-ABF0-2E6417A6DF14"), TypeIdentifier()> _
  Public Interface IWMPSettings
    <DispId(104)> _
    Property mute() As Boolean
    <DispId(107)> _
    Property volume() As Integer
    <DispId(112)> _
    Property enableErrorDialogs() As Boolean
  End Interface
End Namespace
