Imports System.Runtime.InteropServices

Namespace WMPLib
  ''' <summary>
  ''' Empty COM interface matched to the interop type by its GUID alone.
  ''' </summary>
  <ComImport(), Guid("3614C646-3B3B-4DE7-A81E-930E3F2127B3"), TypeIdentifier()> _
  Public Interface IWMPErrorItem
  End Interface
End Namespace
