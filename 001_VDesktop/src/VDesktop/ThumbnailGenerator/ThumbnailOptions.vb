' Combinable bit flags for thumbnail requests, e.g. BiggerSizeOk Or InMemoryOnly = 3.
Namespace VDesktop.ThumbnailGenerator
<Flags()> _
Public Enum ThumbnailOptions
  None = 0
  BiggerSizeOk = 1
  InMemoryOnly = 2
  IconOnly = 4
  ThumbnailOnly = 8
  InCacheOnly = 16
End Enum
End Namespace
