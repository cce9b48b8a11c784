''' <summary>
''' Model vertices: the layout written into meshes, and the unpacking of compressed vertices.
''' </summary>
Public Module Vertices
    Public Structure PositionTexture
        Public X, Y, Z, nX, nY, nZ, bX, bY, bZ, tX, tY, tZ, u1, v1, u2, v2 As Single
    End Structure

    ''' <summary>
    ''' Unpacks an 11.11.10 vector: x in bits 0-10, y in 11-21, z in 22-31, each a signed fraction
    ''' of its largest value.
    ''' </summary>
    Public Function Decompress(ByVal packed As Integer) As Single()
        Dim x As Integer = packed And &H7FF, y As Integer = (packed >> 11) And &H7FF, z As Integer = (packed >> 22) And &H3FF
        If x > 1023 Then x -= 2048
        If y > 1023 Then y -= 2048
        If z > 511 Then z -= 1024
        Return New Single() {x / 1023.0F, y / 1023.0F, z / 511.0F}
    End Function

    ''' <summary>
    ''' A 6.10 fixed-point value: 10 fraction bits, so 1024 is 1.0.
    ''' </summary>
    Public Function DecompressShortToFloat(ByVal value As Short) As Single
        Return value / 1024.0F
    End Function
End Module
