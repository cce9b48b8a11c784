Imports System.IO
Imports SlimDX.Direct3D9
''' <summary>
''' Default textures the shaders bind where a tag gives none, made once the device exists.
''' Indexes follow IShader.DefaultTextures: additive black, multiplicative white, signed-additive
''' grey, and the flat normal (0.5, 0.5, 1).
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

    Private ReadOnly Neutral() As Integer = {&HFF000000, &HFFFFFFFF, &HFF808080, &HFF8080FF}

    Public Sub CreateDefaults()
        default2d = Neutral.Select(Function(c) Texture.FromStream(xDevice, Dds(1, False, Function(f, x, y) c), Usage.None, Pool.Managed)).ToArray()
        defaultCube = Neutral.Take(3).Select(Function(c) CubeTexture.FromStream(xDevice, Dds(1, True, Function(f, x, y) c))).ToArray()
        vectorNormalization = {CubeTexture.FromStream(xDevice, Dds(16, True, AddressOf Normalised))}
    End Sub

    ''' <summary>
    ''' The unit vector toward texel (x, y) of a cube face of 16 texels a side (faces +X, -X, +Y,
    ''' -Y, +Z, -Z), packed as a colour: each component c becomes (c + 1) / 2 of 255.
    ''' </summary>
    Private Function Normalised(ByVal face As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim s As Single = (x + 0.5F) / 8 - 1, t As Single = (y + 0.5F) / 8 - 1
        Dim faces()() As Single = {New Single() {1, -t, -s}, New Single() {-1, -t, s}, New Single() {s, 1, t}, New Single() {s, -1, -t}, New Single() {s, -t, 1}, New Single() {-s, -t, -1}}
        Dim v() As Single = faces(face)
        Dim l As Single = Math.Sqrt(v(0) * v(0) + v(1) * v(1) + v(2) * v(2))
        Return &HFF000000 Or CInt((v(0) / l + 1) * 127.5F) << 16 Or CInt((v(1) / l + 1) * 127.5F) << 8 Or CInt((v(2) / l + 1) * 127.5F)
    End Function

    ''' <summary>
    ''' An A8R8G8B8 DDS image, size texels a side, one face or six for a cube, rewound to its start.
    ''' </summary>
    Private Function Dds(ByVal size As Integer, ByVal cube As Boolean, ByVal texel As Func(Of Integer, Integer, Integer, Integer)) As MemoryStream
        Dim header As New Bitmap.DDS_HEADER_STRUCTURE With {.HeaderFlags = Bitmap.DDSEnum.DDSD_CAPS Or Bitmap.DDSEnum.DDSD_HEIGHT Or Bitmap.DDSEnum.DDSD_WIDTH Or Bitmap.DDSEnum.DDSD_PIXELFORMAT Or Bitmap.DDSEnum.DDSD_PITCH,
            .BitmapHeight = size, .BitmapWidth = size, .PitchOrLinearSize = size * 4, .PixelFlags = Bitmap.DDSEnum.DDPF_RGB Or Bitmap.DDSEnum.DDPF_ALPHAPIXELS,
            .FourCC = New String(vbNullChar, 4), .RGBBitCount = 32, .RBitMask = &HFF0000, .GBitMask = &HFF00, .BBitMask = &HFF, .RGBAlphaBitMask = &HFF000000,
            .Caps1 = If(cube, Bitmap.DDSEnum.DDSCAPS_TEXTURE Or Bitmap.DDSEnum.DDSCAPS_COMPLEX, Bitmap.DDSEnum.DDSCAPS_TEXTURE), .Caps2 = If(cube, &HFE00, 0)}
        Dim stream As New MemoryStream, bw As New BinaryWriter(stream)
        header.writeStruct(bw)
        For face As Integer = 0 To If(cube, 5, 0)
            For y As Integer = 0 To size - 1
                For x As Integer = 0 To size - 1
                    bw.Write(texel(face, x, y))
                Next
            Next
        Next
        bw.Flush()
        stream.Position = 0
        Return stream
    End Function
End Module
