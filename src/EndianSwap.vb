''' <summary>
''' Converts byte buffers into 16-, 32- and 64-bit integers and 32-bit floats in either byte order,
''' and reverses arrays and strings. Each conversion reads only the leading bytes of the buffer and
''' treats any order other than BigEndian as little-endian.
''' </summary>
Public NotInheritable Class EndianSwap

    ''' <summary>
    ''' Reads the first eight bytes, so buf must hold at least eight. Big-endian puts buf(0) in the
    ''' top byte and little-endian puts buf(7) there, so the machine's own order does not matter.
    ''' </summary>
    Public Shared Function SwapToInt64(ByVal buf() As Byte, ByVal order As ByteOrder) As Long
        If (order = ByteOrder.BigEndian) Then
            Return CType(((CLng(buf(0)) << 56) Or (CLng(buf(1)) << 48) Or (CLng(buf(2)) << 40) Or (CLng(buf(3)) << 32) Or (CLng(buf(4)) << 24) Or (CLng(buf(5)) << 16) Or (CLng(buf(6)) << 8) Or buf(7)), Long)
        End If
        Return CType(((CLng(buf(7)) << 56) Or (CLng(buf(6)) << 48) Or (CLng(buf(5)) << 40) Or (CLng(buf(4)) << 32) Or (CLng(buf(3)) << 24) Or (CLng(buf(2)) << 16) Or (CLng(buf(1)) << 8) Or buf(0)), Long)
    End Function

    ''' <summary>
    ''' For bytes {0,0,1,2}, big-endian gives 258 and little-endian gives &amp;H02010000.
    ''' </summary>
    Public Shared Function SwapToInt32(ByVal buf() As Byte, ByVal order As ByteOrder) As Integer
        If (order = ByteOrder.BigEndian) Then
            Return CType(((CInt(buf(0)) << 24) Or (CInt(buf(1)) << 16) Or (CInt(buf(2)) << 8) Or buf(3)), Int32)
        End If
        Return CType(((CInt(buf(3)) << 24) Or (CInt(buf(2)) << 16) Or (CInt(buf(1)) << 8) Or buf(0)), Int32)
    End Function

    Public Shared Function SwapToSingle(ByVal buf() As Byte, ByVal order As ByteOrder) As Single
        If (order = ByteOrder.BigEndian) Then
            ' GetBytes and ToSingle both use machine order, so the assembled bits come back
            ' unchanged as an IEEE float; big-endian {&H3F,&H80,0,0} gives 1.0.
            Dim b() As Byte = BitConverter.GetBytes(CType(((CUInt(buf(0)) << 24) Or (CUInt(buf(1)) << 16) Or (CUInt(buf(2)) << 8) Or buf(3)), UInteger))
            Return BitConverter.ToSingle(b, 0)
        End If
        Dim t() As Byte = BitConverter.GetBytes(CType(((CUInt(buf(3)) << 24) Or (CUInt(buf(2)) << 16) Or (CUInt(buf(1)) << 8) Or buf(0)), UInteger))
        Return BitConverter.ToSingle(t, 0)
    End Function

    Public Shared Function SwapToInt16(ByVal buf() As Byte, ByVal order As ByteOrder) As Short
        If (order = ByteOrder.BigEndian) Then
            Return CType(((CShort(buf(0)) << 8) Or buf(1)), Int16)
        End If
        Return CType(((CShort(buf(1)) << 8) Or buf(0)), Int16)
    End Function

    Public Shared Sub ByteSwap(ByVal bytes As Byte())
        ' Reverses the caller's array in place.
        Array.Reverse(bytes)
    End Sub

    Public Shared Function ReverseString(ByVal str As String) As String
        Return New String(str.Reverse().ToArray())
    End Function
End Class
