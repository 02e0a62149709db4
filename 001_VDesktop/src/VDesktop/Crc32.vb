Namespace VDesktop
    ''' <summary>
    ''' The standard CRC-32 (reflected polynomial EDB88320, initial value and final XOR FFFFFFFF).
    ''' </summary>
    Public Class Crc32
        ''' <summary>
        ''' Built once, when the class is first used, and shared by every checksum.
        ''' </summary>
        Private Shared ReadOnly Table As UInteger() = BuildTable()

        Private Shared Function BuildTable() As UInteger()
            Dim t(255) As UInteger
            For i As UInteger = 0 To 255
                Dim c As UInteger = i
                For k As Integer = 1 To 8
                    ' Eight shift steps per entry give the remainder of that byte under the
                    ' reflected polynomial.
                    If (c And 1UI) <> 0 Then c = &HEDB88320UI Xor (c >> 1) Else c >>= 1
                Next
                t(CInt(i)) = c
            Next
            Return t
        End Function

        Public Shared Function ComputeChecksum(bytes As Byte()) As UInteger
            ' An empty array skips the loop and returns Not &HFFFFFFFF, which is 0.
            Dim crc As UInteger = &HFFFFFFFFUI
            For Each b As Byte In bytes
                ' Bytes are fed low bit first: the low byte of crc XOR the input selects the table
                ' entry.
                crc = Table(CInt((crc Xor b) And &HFFUI)) Xor (crc >> 8)
            Next
            Return Not crc
        End Function
    End Class
End Namespace
