' Stand-in for the Magic.Core library: byte-order aware readers and writers, and the BitMask of ctrFlags.
Imports System.IO

Namespace Global.Magic.Core

    Public Enum ByteOrder As SByte
        LittleEndian = 0
        BigEndian = 1
    End Enum

    ''' <summary>A BinaryReader whose numeric reads follow the given byte order.</summary>
    Public Class EndianReader
        Inherits BinaryReader
        Private ReadOnly _order As ByteOrder

        Public Sub New(input As Stream, order As ByteOrder)
            MyBase.New(input)
            _order = order
        End Sub

        Public Property Position As Long
            Get
                Return BaseStream.Position
            End Get
            Set(value As Long)
                BaseStream.Position = value
            End Set
        End Property

        Public ReadOnly Property Length As Long
            Get
                Return BaseStream.Length
            End Get
        End Property

        ''' <summary>Reads n bytes and turns them into the machine's order.</summary>
        Private Function Ordered(n As Integer) As Byte()
            Dim b As Byte() = ReadBytes(n)
            If b.Length < n Then Throw New EndOfStreamException()
            If (_order = ByteOrder.BigEndian) = BitConverter.IsLittleEndian Then Array.Reverse(b)
            Return b
        End Function

        Public Overrides Function ReadInt16() As Short
            Return BitConverter.ToInt16(Ordered(2), 0)
        End Function

        Public Overrides Function ReadInt32() As Integer
            Return BitConverter.ToInt32(Ordered(4), 0)
        End Function

        Public Overrides Function ReadUInt32() As UInteger
            Return BitConverter.ToUInt32(Ordered(4), 0)
        End Function

        Public Overrides Function ReadSingle() As Single
            Return BitConverter.ToSingle(Ordered(4), 0)
        End Function

        ''' <summary>Exactly length bytes, one character per byte, nothing trimmed.</summary>
        Public Overloads Function ReadString(length As Integer) As String
            Return New String(ReadBytes(length).Select(Function(b) ChrW(b)).ToArray())
        End Function

        ''' <summary>With nullTerminated, the NUL after the characters is read too.</summary>
        Public Overloads Function ReadString(length As Integer, nullTerminated As Boolean) As String
            Dim s As String = ReadString(length)
            If nullTerminated Then ReadByte()
            Return s
        End Function

        ''' <summary>A class code; little-endian files store its bytes reversed.</summary>
        Public Function ReadFourCC() As String
            Dim s As String = ReadString(4)
            Return If(_order = ByteOrder.LittleEndian, StrReverse(s), s)
        End Function

        Public Function ReadSingleArray(count As Integer) As Single()
            Return Enumerable.Range(0, count).Select(Function(i) ReadSingle()).ToArray()
        End Function

        Public Function ReadInt32Array(count As Integer) As Integer()
            Return Enumerable.Range(0, count).Select(Function(i) ReadInt32()).ToArray()
        End Function

        Public Function ReadInt16Array(count As Integer) As Short()
            Return Enumerable.Range(0, count).Select(Function(i) ReadInt16()).ToArray()
        End Function
    End Class

    ''' <summary>A BinaryWriter whose numeric writes follow the given byte order; strings go out raw.</summary>
    Public Class EndianWriter
        Inherits BinaryWriter
        Private ReadOnly _order As ByteOrder

        Public Sub New(output As Stream, order As ByteOrder)
            MyBase.New(output)
            _order = order
        End Sub

        Public Property Position As Long
            Get
                Return BaseStream.Position
            End Get
            Set(value As Long)
                BaseStream.Position = value
            End Set
        End Property

        Private Sub WriteOrdered(b As Byte())
            If (_order = ByteOrder.BigEndian) = BitConverter.IsLittleEndian Then Array.Reverse(b)
            MyBase.Write(b)
        End Sub

        Public Overrides Sub Write(value As Short)
            WriteOrdered(BitConverter.GetBytes(value))
        End Sub

        Public Overrides Sub Write(value As Integer)
            WriteOrdered(BitConverter.GetBytes(value))
        End Sub

        Public Overrides Sub Write(value As UInteger)
            WriteOrdered(BitConverter.GetBytes(value))
        End Sub

        Public Overrides Sub Write(value As Single)
            WriteOrdered(BitConverter.GetBytes(value))
        End Sub

        ''' <summary>One byte per character, with no length prefix and no terminator.</summary>
        Public Overrides Sub Write(value As String)
            MyBase.Write(value.Select(Function(c) CByte(AscW(c) And &HFF)).ToArray())
        End Sub

        Public Overloads Sub Write(value As String, nullTerminated As Boolean)
            Write(value)
            If nullTerminated Then MyBase.Write(CByte(0))
        End Sub

        ''' <summary>Four bytes, reversed for little-endian; Nothing (no class) is written as FF FF FF FF.</summary>
        Public Sub WriteFourCC(fourCC As String)
            If fourCC Is Nothing Then fourCC = New String(ChrW(255), 4)
            fourCC = fourCC.PadRight(4).Substring(0, 4)
            Write(If(_order = ByteOrder.LittleEndian, StrReverse(fourCC), fourCC))
        End Sub

        ''' <summary>Each element of a Single(), Integer() or Short() in the writer's order.</summary>
        Public Sub WriteArray(values As Array)
            For Each v As Object In values
                Write(v)
            Next
        End Sub
    End Class

    ''' <summary>The bits of a flags value; masks are bit values (2^i).</summary>
    Public Class BitMask
        Public Property Value As Integer

        Public Sub ToggleBit(mask As Integer)
            Value = Value Xor mask
        End Sub

        Public Function BitOn(mask As Integer) As Boolean
            Return (Value And mask) <> 0
        End Function
    End Class
End Namespace
