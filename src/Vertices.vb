''' <summary>
''' Model vertices: the layout written into meshes, and the unpacking of compressed vertices.
''' </summary>
Public Module Vertices
    Public Structure PositionTexture
        Public X, Y, Z, nX, nY, nZ, bX, bY, bZ, tX, tY, tZ, u1, v1, u2, v2 As Single
    End Structure

    Public Function Decompress(ByVal packed As Integer) As Single()
        Return New Single(2) {}
    End Function

    Public Function DecompressShortToFloat(ByVal value As Short) As Single
    End Function
End Module
