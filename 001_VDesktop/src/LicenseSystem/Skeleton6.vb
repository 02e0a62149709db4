' SKELETON (issue 6): shapes only.
Namespace LicenseSystem
    Public Class FingerPrint
        Public Shared Function Value() As String
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class License
        Public ReadOnly Property IsValid As Boolean
        Public Shared Function Parse(text As String, computerId As String) As License
            Throw New FormatException()
        End Function
    End Class
End Namespace

Namespace VDesktop
    Public Class Crc32
        Public Shared Function ComputeChecksum(bytes As Byte()) As UInteger
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class frmenterkey
        Inherits Form
    End Class
End Namespace
