' Embedded COM view of a Windows Media Player media item, exposing only its source video width,
' height and duration.
Imports System.Runtime.InteropServices

Namespace WMPLib
  <ComImport(), Guid("94D55E95-3FAC-11D3-B155-00C04F79FAA6"), TypeIdentifier()> _
  Public Interface IWMPMedia
    <DispId(752)> _
    ReadOnly Property imageSourceWidth() As Integer
    <DispId(753)> _
    ReadOnly Property imageSourceHeight() As Integer
    <DispId(757)> _
    ReadOnly Property duration() As Double
  End Interface
End Namespace
