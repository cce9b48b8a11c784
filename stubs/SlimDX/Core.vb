' Stand-in for the SlimDX library (managed DirectX): result codes, the stream meshes are filled
' through, the exception base and the COM object base.
Imports System.Runtime.InteropServices

Public Structure Result
    Private ReadOnly code As Integer

    Friend Sub New(code As Integer)
        Me.code = code
    End Sub

    ''' <summary>No call here fails with a device result, so the last one is always Success.</summary>
    Public Shared ReadOnly Property Last As Result
        Get
            Return Direct3D9.ResultCode.Success
        End Get
    End Property

    Public Shared Operator =(left As Result, right As Result) As Boolean
        Return left.code = right.code
    End Operator

    Public Shared Operator <>(left As Result, right As Result) As Boolean
        Return left.code <> right.code
    End Operator
End Structure

Public Class DataStream
    Friend ReadOnly Bytes As New IO.MemoryStream
    Friend ElementSize As Integer

    ''' <summary>Appends the elements as they lie in memory.</summary>
    Public Sub WriteRange(Of T As Structure)(data As T())
        ElementSize = Marshal.SizeOf(GetType(T))
        Dim buffer(data.Length * ElementSize - 1) As Byte
        Dim pin As GCHandle = GCHandle.Alloc(data, GCHandleType.Pinned)
        Try
            Marshal.Copy(pin.AddrOfPinnedObject(), buffer, 0, buffer.Length)
        Finally
            pin.Free()
        End Try
        Bytes.Write(buffer, 0, buffer.Length)
    End Sub
End Class

Public Class SlimDXException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public MustInherit Class ComObject
    Implements IDisposable

    Public ReadOnly Property Disposed As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        _Disposed = True
    End Sub
End Class
