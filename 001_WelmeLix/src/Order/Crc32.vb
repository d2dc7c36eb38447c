' Computes a standard CRC-32 checksum with a 256-entry lookup table that the shared constructor
' builds once, before the class is first used. ComputeChecksum then feeds the input through that
' table one byte at a time.
Namespace Order
''' <summary>
''' Implements a 32-bit CRC hash algorithm compatible with RFC 1952.
''' </summary>
Public Class Crc32
    Private Shared table As UInt32()
    Shared Sub New()
        Const defaultPolynomial As UInt32 = &HEDB88320UI
        Dim u As UInteger = defaultPolynomial
        table = New UInt32(255) {}
        Dim temp As UInteger = 0
        For i As UInteger = 0 To CUInt(table.Length) - 1
            temp = i
            For j As Integer = 8 To 1 Step -1
                If (temp And 1UL) = 1UL Then
                    temp = (temp >> 1) Xor u
                Else
                    temp >>= 1
                End If
            Next
            table(i) = temp
        Next
    End Sub

    Public Shared Function ComputeChecksum(ByVal bytes As Byte()) As UInt32
        Dim crc As UInt32 = UInt32.MaxValue
        Dim len = bytes.Length
        Dim index As Byte
        For i As Integer = 0 To len - 1
            ' The low byte of the running CRC, XORed with the input byte, picks the table entry.
            ' The CRC starts as all ones and is inverted at the end, so an empty array returns 0.
            index = CByte(((crc) And &HFFUI) Xor bytes(i))
            crc = (crc >> 8) Xor table(index)
        Next i
        Return Not crc
    End Function
End Class
End Namespace
