Imports SlimDX.Direct3D9
''' <summary>
''' Default textures the shaders bind where a tag gives none, made once the device exists.
''' </summary>
Public Module Textures
    Public default2d() As Texture
    Public defaultCube() As CubeTexture
    Public vectorNormalization() As CubeTexture
    Public NormalMaps() As Byte

    Public Sub CreateDefaults()
    End Sub
End Module
