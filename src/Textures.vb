Imports SlimDX.Direct3D9
''' <summary>
''' Default textures the shaders bind where a tag gives none, made once the device exists.
''' </summary>
Public Module Textures
    Public default2d() As Texture
    Public defaultCube() As CubeTexture
    Public vectorNormalization() As CubeTexture
    Public NormalMaps() As Byte = BumpPalette()

    ''' <summary>
    ''' The P8 bump palette as A8R8G8B8 bytes (B, G, R, A per entry): index = 16 * row + column of a
    ''' 16 x 16 grid of x, y in [-1, 1], each made a unit normal facing +z, stored as n * 127.5 + 127.5.
    ''' </summary>
    Private Function BumpPalette() As Byte()
        Dim p(1023) As Byte
        For i As Integer = 0 To 255
            Dim x As Double = (i Mod 16) / 7.5 - 1, y As Double = (i \ 16) / 7.5 - 1
            Dim l As Double = Math.Max(1, Math.Sqrt(x * x + y * y))
            x /= l : y /= l
            Dim n() As Double = {Math.Sqrt(Math.Max(0, 1 - x * x - y * y)), y, x}
            For c As Integer = 0 To 2
                p(i * 4 + c) = CByte(n(c) * 127.5 + 127.5)
            Next
            p(i * 4 + 3) = 255
        Next
        Return p
    End Function

    Public Sub CreateDefaults()
    End Sub
End Module
