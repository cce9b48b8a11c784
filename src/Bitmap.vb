' Builds Direct3D 9 textures from a tag's bitmap rows and its shared pixel buffer by wrapping each
' bitmap's bytes in an in-memory DDS file and letting SlimDX load it. Texture and Cube both cut
' one bitmap's slice out of the pixel buffer using the offsets in column 10 of the bitmaps array,
' deswizzle it when bit 8 of column 6 is set, and build a DDS_HEADER_STRUCTURE from the same row.
' They then patch some header fields for the format, write the header and pixels to a
' MemoryStream, and rewind it before loading. Deswizzle does the same slicing and unswizzling for
' every bitmap but writes the result back into the tag and clears the flag bit. The constructor
' must run with a non-null tag before Texture or Cube; otherwise they fail inside their Try and
' return Nothing.
Imports Magic.Core
Imports SlimDX.Direct3D9
Imports System.Drawing.Imaging
Imports System.IO

Public Class Bitmap

    ''' <summary>
    ''' Flag values for the DDS header, pixel-format, caps and caps2 fields, grouped by the field
    ''' they are ORed into; values repeat across groups because each group belongs to a different
    ''' field.
    ''' </summary>
    Public Enum DDSEnum
        DDSD_CAPS = &H1
        DDSD_HEIGHT = &H2
        DDSD_WIDTH = &H4
        DDSD_PITCH = &H8
        DDSD_PIXELFORMAT = &H1000
        DDSD_MIPMAPCOUNT = &H20000
        DDSD_LINEARSIZE = &H80000
        DDSD_DEPTH = &H800000

        DDPF_ALPHAPIXELS = &H1
        DDPF_FOURCC = &H4
        DDPF_RGB = &H40

        DDSCAPS_COMPLEX = &H8
        DDSCAPS_TEXTURE = &H1000
        DDSCAPS_MIPMAP = &H400000

        DDSCAPS2_CUBEMAP = &H200
        DDSCAPS2_CUBEMAP_POSITIVEX = &H400
        DDSCAPS2_CUBEMAP_NEGATIVEX = &H800
        DDSCAPS2_CUBEMAP_POSITIVEY = &H1000
        DDSCAPS2_CUBEMAP_NEGATIVEY = &H2000
        DDSCAPS2_CUBEMAP_POSITIVEZ = &H4000
        DDSCAPS2_CUBEMAP_NEGATIVEZ = &H8000
        DDSCAPS2_VOLUME = &H200000
    End Enum
    ''' <summary>
    ''' Holds one DDS header in memory; the constructor fills it from one row of the bitmaps array
    ''' and writeStruct serializes it in DDS byte order.
    ''' </summary>
    Public Structure DDS_HEADER_STRUCTURE

        Dim magic As String ' always DDS<space>
        Dim HeaderFlags As Integer
        Dim BitmapHeight As Integer
        Dim BitmapWidth As Integer
        Dim PitchOrLinearSize As Integer
        Dim BitmapDepth As Integer ' only if DDS_HEADER_FLAGS_VOLUME is set in HeaderFlags
        Dim MipMapCount As Integer

        Dim PixelFlags As Integer
        Dim FourCC As String
        Dim bpp As Integer
        Dim RGBBitCount As Integer
        Dim RBitMask As Integer
        Dim GBitMask As Integer
        Dim BBitMask As Integer
        Dim RGBAlphaBitMask As Integer

        Dim Caps1 As Integer
        Dim Caps2 As Integer

        ''' <summary>
        ''' Writes exactly 128 bytes: the 4-byte magic, then 31 little-endian Int32 values (124-byte
        ''' header size, flags, height, width, pitch, depth, mip count, 11 reserved zeros, the
        ''' 32-byte pixel-format block, caps1, caps2 and three trailing zeros). Height comes before
        ''' width because that is the DDS field order.
        ''' </summary>
        Public Sub writeStruct(ByRef bw As BinaryWriter)

            bw.BaseStream.WriteByte(Asc(Mid$("DDS ", 1, 1)))
            bw.BaseStream.WriteByte(Asc(Mid$("DDS ", 2, 1)))
            bw.BaseStream.WriteByte(Asc(Mid$("DDS ", 3, 1)))
            bw.BaseStream.WriteByte(Asc(Mid$("DDS ", 4, 1)))

            ' The literal is an Integer, so BinaryWriter writes 4 bytes, which is the declared
            ' header size that follows the magic.
            bw.Write(124)

            bw.Write(HeaderFlags)

            bw.Write(BitmapHeight)
            bw.Write(BitmapWidth)
            bw.Write(PitchOrLinearSize)
            bw.Write(BitmapDepth)

            bw.Write(MipMapCount)

            ' Eleven reserved Int32 fields, 44 bytes, that must be zero.
            For i = 0 To 10
                bw.Write(0)
            Next

            ' Size of the pixel-format block that follows: flags, FourCC, bit count and four
            ' masks, 8 Int32-sized values.
            bw.Write(32)

            ' pixel format
            bw.Write(PixelFlags) ' pixel flags, 0x40 means DDS_RGB
            ' FourCC must hold at least four characters or Asc fails on the empty Mid$ result; the
            ' constructor always sets four, using null characters for uncompressed formats.
            bw.BaseStream.WriteByte(Asc(Mid$(FourCC, 1, 1))) ' Byte array
            bw.BaseStream.WriteByte(Asc(Mid$(FourCC, 2, 1)))
            bw.BaseStream.WriteByte(Asc(Mid$(FourCC, 3, 1)))
            bw.BaseStream.WriteByte(Asc(Mid$(FourCC, 4, 1)))
            bw.Write(RGBBitCount) ' RGBBitCount
            bw.Write(RBitMask)
            bw.Write(GBitMask)
            bw.Write(BBitMask)
            bw.Write(RGBAlphaBitMask)

            bw.Write(Caps1)
            bw.Write(Caps2)
            bw.Write(0)
            bw.Write(0)
            bw.Write(0)

        End Sub

        ''' <summary>
        ''' Reads columns 1–5 of row Index (width, height, depth, type, format) and derives flags,
        ''' pitch, bit count, masks and caps from the format, so the header matches the bytes
        ''' Texture or Cube will append.
        ''' </summary>
        Public Sub New(bitmap As Array, Index As Integer)
            magic = "DDS "
            BitmapWidth = bitmap.GetValue(Index, 1)
            BitmapHeight = bitmap.GetValue(Index, 2)
            BitmapDepth = bitmap.GetValue(Index, 3)

            ' These four flags are always present; the size flag is added next depending on
            ' whether the format is block-compressed.
            HeaderFlags = HeaderFlags Or DDSEnum.DDSD_CAPS Or DDSEnum.DDSD_WIDTH Or DDSEnum.DDSD_HEIGHT Or DDSEnum.DDSD_PIXELFORMAT

            Dim bm As bitmType = CType(bitmap.GetValue(Index, 4), bitmType)
            Dim bmf As bitmFormat = CType(bitmap.GetValue(Index, 5), bitmFormat)
            ' P8 is swapped to A8R8G8B8 before any format switch, because Texture expands palette
            ' indices to 4 bytes per pixel; the P8 cases below therefore never match inside this
            ' constructor.
            If bmf = bitmFormat.BITM_FORMAT_P8 Then
                bmf = bitmFormat.BITM_FORMAT_A8R8G8B8
            End If

            ' Block-compressed formats declare a linear size for the whole surface; every other
            ' format declares a row pitch.
            Select Case bmf
                Case bitmFormat.BITM_FORMAT_DXT1, bitmFormat.BITM_FORMAT_DXT2AND3, bitmFormat.BITM_FORMAT_DXT4AND5
                    HeaderFlags = HeaderFlags Or DDSEnum.DDSD_LINEARSIZE
                Case Else
                    HeaderFlags = HeaderFlags Or DDSEnum.DDSD_PITCH
            End Select

            'Mips
            If BitmapWidth > BitmapHeight Then
                Select Case BitmapHeight
                    Case 1
                        MipMapCount = 0
                    Case 2
                        MipMapCount = 1
                    Case 4
                        MipMapCount = 2
                    Case 8
                        MipMapCount = 3
                    Case 16
                        MipMapCount = 4
                    Case 32
                        MipMapCount = 5
                    Case 64
                        MipMapCount = 6
                    Case 128
                        MipMapCount = 7
                    Case 256
                        MipMapCount = 8
                    Case 512
                        MipMapCount = 9
                    Case 1024
                        MipMapCount = 10
                    Case 2048
                        MipMapCount = 11
                    Case 4096
                        MipMapCount = 12
                    Case Else
                        MipMapCount = 0
                End Select
            Else
                Select Case BitmapWidth
                    Case 1
                        MipMapCount = 0
                    Case 2
                        MipMapCount = 1
                    Case 4
                        MipMapCount = 2
                    Case 8
                        MipMapCount = 3
                    Case 16
                        MipMapCount = 4
                    Case 32
                        MipMapCount = 5
                    Case 64
                        MipMapCount = 6
                    Case 128
                        MipMapCount = 7
                    Case 256
                        MipMapCount = 8
                    Case 512
                        MipMapCount = 9
                    Case 1024
                        MipMapCount = 10
                    Case 2048
                        MipMapCount = 11
                    Case 4096
                        MipMapCount = 12
                    Case Else
                        MipMapCount = 0
                End Select
            End If
            ' After these two lines MipMapCount always ends as 0 (for 256x64: 6, then 5, then 0),
            ' so the mip-count flag below and DDSCAPS_MIPMAP are never set here; Texture and Cube
            ' assign MipMapCount themselves afterwards.
            MipMapCount = MipMapCount - 1
            If MipMapCount <> 0 Then MipMapCount = 0
            If MipMapCount > 0 Then HeaderFlags = HeaderFlags Or DDSEnum.DDSD_MIPMAPCOUNT 'MipMapping

            ' Bits per pixel for uncompressed formats; DXT formats and unlisted formats keep 0.
            RGBBitCount = 0
            Select Case bmf
                Case bitmFormat.BITM_FORMAT_A8, bitmFormat.BITM_FORMAT_A8_LIGHTMAP, bitmFormat.BITM_FORMAT_Y8, bitmFormat.BITM_FORMAT_P8, bitmFormat.BITM_FORMAT_AY8
                    RGBBitCount = 8
                Case bitmFormat.BITM_FORMAT_A8Y8, bitmFormat.BITM_FORMAT_R5G6B5, bitmFormat.BITM_FORMAT_A1R5G5B5, bitmFormat.BITM_FORMAT_A4R4G4B4
                    RGBBitCount = 16
                Case bitmFormat.BITM_FORMAT_X8R8G8B8, bitmFormat.BITM_FORMAT_A8R8G8B8
                    RGBBitCount = 32
            End Select


            'Actually just setup header for D3DFMT_DXT* formats and set rgbbitcount for DXT formats
            If (HeaderFlags And DDSEnum.DDSD_LINEARSIZE) = DDSEnum.DDSD_LINEARSIZE Then PitchOrLinearSize = bitmap.GetValue(Index, 10)

            ' RGBBitCount / 8 is floating division in VB, converted back to Integer on assignment;
            ' a 128-pixel-wide R5G6B5 bitmap gives 128 * 2 = 256 bytes per row.
            If (HeaderFlags And DDSEnum.DDSD_PITCH) = DDSEnum.DDSD_PITCH Then PitchOrLinearSize = BitmapWidth * (RGBBitCount / 8)

            PixelFlags = 0
            ' DXT formats are marked by FourCC code; all others use RGB masks with a FourCC of
            ' four null bytes so writeStruct still has four characters to emit.
            Select Case bmf
                Case bitmFormat.BITM_FORMAT_DXT1
                    FourCC = "DXT1"
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_FOURCC
                Case bitmFormat.BITM_FORMAT_DXT2AND3
                    FourCC = "DXT3"
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_FOURCC
                Case bitmFormat.BITM_FORMAT_DXT4AND5
                    FourCC = "DXT5"
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_FOURCC
                Case Else
                    FourCC = vbNullChar & vbNullChar & vbNullChar & vbNullChar

                    PixelFlags = PixelFlags Or DDSEnum.DDPF_RGB
            End Select

            ' Sets the final bit count and bpp and adds the alpha flag for formats that have an
            ' alpha channel; this overrides the RGBBitCount set earlier.
            Select Case bmf
                Case bitmFormat.BITM_FORMAT_A8
                    RGBBitCount = 0
                    bpp = 8
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_Y8
                    RGBBitCount = 0
                    bpp = 8
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_P8
                    RGBBitCount = 0
                    bpp = 8
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_AY8
                    RGBBitCount = 0
                    bpp = 8
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_A8_LIGHTMAP
                    RGBBitCount = 0
                    bpp = 8
                    PixelFlags = PixelFlags + DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_A8Y8
                    RGBBitCount = 16
                    bpp = 16
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_R5G6B5
                    RGBBitCount = 16
                    bpp = 16
                Case bitmFormat.BITM_FORMAT_A1R5G5B5
                    RGBBitCount = 16
                    bpp = 16
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_A4R4G4B4
                    RGBBitCount = 16
                    bpp = 16
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_X8R8G8B8
                    RGBBitCount = 32
                    bpp = 32
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_A8R8G8B8
                    RGBBitCount = 32
                    bpp = 32
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case bitmFormat.BITM_FORMAT_DXT1
                    bpp = 4
                    RGBBitCount = 0
                Case bitmFormat.BITM_FORMAT_DXT4AND5, bitmFormat.BITM_FORMAT_DXT2AND3
                    bpp = 8
                    RGBBitCount = 0
                    PixelFlags = PixelFlags Or DDSEnum.DDPF_ALPHAPIXELS
                Case Else
                    RGBBitCount = 0
                    bpp = Nothing
            End Select

            ' Channel masks as they sit in one little-endian pixel, e.g. R5G6B5 puts red in the
            ' top 5 bits (&HF800), green in the next 6 (&H7E0) and blue in the low 5 (&H1F). The
            ' 8-bit formats get &HFF in every mask.
            Select Case bmf
                Case bitmFormat.BITM_FORMAT_R5G6B5
                    RBitMask = &HF800
                    GBitMask = &H7E0
                    BBitMask = &H1F
                    RGBAlphaBitMask = &H0
                Case bitmFormat.BITM_FORMAT_A1R5G5B5
                    RBitMask = &H7C00
                    GBitMask = &H3E0
                    BBitMask = &H1F
                    RGBAlphaBitMask = &H8000
                Case bitmFormat.BITM_FORMAT_A4R4G4B4
                    RBitMask = &HF00
                    GBitMask = &HF0
                    BBitMask = &HF
                    RGBAlphaBitMask = &HF000
                Case bitmFormat.BITM_FORMAT_X8R8G8B8
                    RBitMask = &HFF0000
                    GBitMask = &HFF00
                    BBitMask = &HFF
                    RGBAlphaBitMask = &HFF000000
                Case bitmFormat.BITM_FORMAT_A8R8G8B8
                    RBitMask = &HFF0000
                    GBitMask = &HFF00
                    BBitMask = &HFF
                    RGBAlphaBitMask = &HFF000000
                Case bitmFormat.BITM_FORMAT_A8, bitmFormat.BITM_FORMAT_Y8, bitmFormat.BITM_FORMAT_AY8, bitmFormat.BITM_FORMAT_P8, bitmFormat.BITM_FORMAT_A8_LIGHTMAP
                    RBitMask = &HFF
                    GBitMask = &HFF
                    BBitMask = &HFF
                    RGBAlphaBitMask = &HFF
                Case Else
                    RBitMask = Nothing
                    GBitMask = Nothing
                    BBitMask = Nothing
                    RGBAlphaBitMask = Nothing
            End Select


            'Need for cubemaps DDSCAPS_MIPMAP | DDSCAPS_COMPLEX
            Caps1 = Caps1 Or DDSEnum.DDSCAPS_TEXTURE
            ' With MipMapCount left at 0, only a cubemap adds DDSCAPS_COMPLEX here.
            If MipMapCount > 0 Then Caps1 = Caps1 Or DDSEnum.DDSCAPS_MIPMAP
            If (MipMapCount > 0 Or bm = bitmType.Cubemap) Then Caps1 = Caps1 Or DDSEnum.DDSCAPS_COMPLEX
            Caps2 = Nothing
            ' A cubemap declares all six faces; Cube relies on this when it appends six face
            ' images after the header.
            If bm = bitmType.Cubemap Then Caps2 = DDSEnum.DDSCAPS2_CUBEMAP Or DDSEnum.DDSCAPS2_CUBEMAP_POSITIVEX Or DDSEnum.DDSCAPS2_CUBEMAP_NEGATIVEX Or DDSEnum.DDSCAPS2_CUBEMAP_POSITIVEY Or DDSEnum.DDSCAPS2_CUBEMAP_NEGATIVEY Or DDSEnum.DDSCAPS2_CUBEMAP_POSITIVEZ Or DDSEnum.DDSCAPS2_CUBEMAP_NEGATIVEZ
        End Sub

    End Structure

    ''' <summary>
    ''' Two-dimensional array with one row per bitmap; the code reads columns 1 (width), 2 (height),
    ''' 3 (depth), 4 and 6 (type and flags), 5 (format), 8 (mip count) and 10 (byte offset into
    ''' pixelData).
    ''' </summary>
    Private bitmaps As Array
    ''' <summary>
    ''' Every bitmap's bytes, stored one after another; each slice is located only through the
    ''' column-10 offsets.
    ''' </summary>
    Private pixelData As Byte()
    ''' <summary>
    ''' Number of rows in bitmaps, used to decide how far the last slice extends.
    ''' </summary>
    Public Count As Integer

    Private MipCount As Integer

    ''' <summary>
    ''' With a null tag the fields stay unset, and Texture and Cube then fail inside their Try
    ''' blocks and return Nothing.
    ''' </summary>
    Public Sub New(bitmTag As Tag)
        If bitmTag Is Nothing Then Exit Sub
        MipCount = bitmTag.Item(bitmTag.Xpe.IndexByName("mipmap count:levels"))
        bitmaps = bitmTag.Item("bitmaps")
        Count = bitmaps.GetLength(0)
        pixelData = bitmTag.Item("processed pixel data")
    End Sub

    ''' <summary>
    ''' Returns a managed-pool 2D texture for bitmap index, or Nothing when the slice is empty or
    ''' every load attempt fails.
    ''' </summary>
    Public Function Texture(Optional ByVal index As Integer = 0, Optional Lightmap As Boolean = False) As SlimDX.Direct3D9.Texture
        Dim res As SlimDX.Direct3D9.Texture
        Try
            Dim bmDataLength As Integer = 0
            Dim bmDataOffset As Integer = bitmaps.GetValue(index, 10)

            ' A slice runs from its own offset to the next bitmap's offset, or to the end of
            ' pixelData for the last one. With offsets 0, 4096, 8192 and 10000 bytes in total,
            ' index 1 gets 4096 bytes and index 2 gets 1808. A single bitmap takes the whole
            ' buffer length.
            If Count > 1 Then
                If index = Count - 1 Then
                    bmDataLength = pixelData.Length - bmDataOffset
                Else
                    bmDataLength = bitmaps.GetValue(index + 1, 10) - bmDataOffset
                End If
            Else
                bmDataLength = pixelData.Length
            End If

            Dim Header As Bitmap.DDS_HEADER_STRUCTURE = New DDS_HEADER_STRUCTURE(bitmaps, index)
            ' A zero length makes this a zero-element array, which the check below turns into a
            ' Nothing result.
            Dim bmData(bmDataLength - 1) As Byte
            Array.Copy(pixelData, bmDataOffset, bmData, 0, bmDataLength)

            If IsNothing(bmData) Then
                Return Nothing
            Else
                If bmData.Length = 0 Then
                    Return Nothing
                End If
            End If

            Dim Width, Height, Depth As Integer
            Dim bm As bitmType
            Dim bmf As bitmFormat
            Width = bitmaps.GetValue(index, 1)
            Height = bitmaps.GetValue(index, 2)
            Depth = bitmaps.GetValue(index, 3)
            bmf = bitmaps.GetValue(index, 5)
            bm = bitmaps.GetValue(index, 6)

            ' Bit 8 of column 6 marks swizzled pixels; Swizzle.Reorder is given the bits per pixel
            ' so it moves whole pixels. DXT data is left in its stored order.
            If (bm And 8) > 0 Then
                Select Case bmf
                    Case bitmFormat.BITM_FORMAT_DXT1, bitmFormat.BITM_FORMAT_DXT2AND3, bitmFormat.BITM_FORMAT_DXT4AND5
                        bmData = bmData
                    Case bitmFormat.BITM_FORMAT_A8, bitmFormat.BITM_FORMAT_Y8, bitmFormat.BITM_FORMAT_AY8
                        bmData = Swizzle.Reorder(bmData, Width, Height, -1, 8, Swizzle.SwizzleType.DeSwizzle)
                    Case bitmFormat.BITM_FORMAT_A8Y8, bitmFormat.BITM_FORMAT_R5G6B5, bitmFormat.BITM_FORMAT_A1R5G5B5, bitmFormat.BITM_FORMAT_A4R4G4B4
                        bmData = Swizzle.Reorder(bmData, Width, Height, -1, 16, Swizzle.SwizzleType.DeSwizzle)
                    Case bitmFormat.BITM_FORMAT_X8R8G8B8, bitmFormat.BITM_FORMAT_A8R8G8B8
                        bmData = Swizzle.Reorder(bmData, Width, Height, -1, 32, Swizzle.SwizzleType.DeSwizzle)
                    Case bitmFormat.BITM_FORMAT_P8, bitmFormat.BITM_FORMAT_A8_LIGHTMAP
                        bmData = Swizzle.Reorder(bmData, Width, Height, -1, 8, Swizzle.SwizzleType.DeSwizzle)
                End Select
            End If

            Dim memStream As New MemoryStream()
            Dim bw As New BinaryWriter(memStream)
            ' Expands each P8 index byte into four bytes copied from NormalMaps at index * 4
            ' through index * 4 + 3, so an index of 3 reads entries 12 to 15 and the data grows
            ' fourfold. This matches the 32-bit A8R8G8B8 header the constructor already built for
            ' P8.
            If bmf = bitmFormat.BITM_FORMAT_P8 Then
                bmf = bitmFormat.BITM_FORMAT_A8R8G8B8
                Dim DataBytes(bmData.Length * 4 - 1) As Byte
                For p = 0 To bmData.Length - 1
                    DataBytes(p * 4) = NormalMaps(bmData(p) * 4)
                    DataBytes(p * 4 + 1) = NormalMaps(bmData(p) * 4 + 1)
                    DataBytes(p * 4 + 2) = NormalMaps(bmData(p) * 4 + 2)
                    DataBytes(p * 4 + 3) = NormalMaps(bmData(p) * 4 + 3)
                Next
                bmData = DataBytes
            End If


            ' Single-channel 8-bit formats replace the constructor's flags, pixel flags, masks and
            ' caps with a fixed 8-bit header that keeps only the alpha mask.
            If bmf = bitmFormat.BITM_FORMAT_A8 Or bmf = bitmFormat.BITM_FORMAT_AY8 Or bmf = bitmFormat.BITM_FORMAT_Y8 Then
                Header.HeaderFlags = DDSEnum.DDSD_CAPS Or DDSEnum.DDSD_HEIGHT Or DDSEnum.DDSD_WIDTH Or DDSEnum.DDSD_PIXELFORMAT
                Header.PixelFlags = 2
                Header.RGBBitCount = 8
                Header.RBitMask = 0
                Header.GBitMask = 0
                Header.BBitMask = 0
                Header.RGBAlphaBitMask = 255 'with &HFF000000 - missing alpha
                Header.Caps1 = DDSEnum.DDSCAPS_TEXTURE
            End If
            If bmf = bitmFormat.BITM_FORMAT_P8 Then
                Header.MipMapCount = Header.MipMapCount
            End If
            Dim BitmapSize As Integer = Tag.CalculateBitmapSize(Width, Height, Depth, 0, bmf, bitmType.Texture_2D)
            ' The header and pixels go into the stream back to back, and the stream is rewound so
            ' FromStream reads from the DDS magic.
            Header.writeStruct(bw)
            bw.Write(bmData)
            bw.Flush()
            bw.BaseStream.Seek(0, SeekOrigin.Begin)

            Try
                ' First attempt loads with the mip count the constructor left; only this path sets
                ' a linear auto-mip filter on the result.
                Dim tex As SlimDX.Direct3D9.Texture = SlimDX.Direct3D9.Texture.FromStream(DirectX.xDevice, memStream, Usage.None, Pool.Managed)
                tex.AutoMipGenerationFilter = SlimDX.Direct3D9.TextureFilter.Linear
                Return tex
            Catch e As Direct3D9Exception
                Try
                    ' SetLength(0) discards the previous header and data and puts the position
                    ' back at 0, so the rewritten file starts at the beginning of the stream.
                    memStream.SetLength(0)

                    ' Second attempt uses the mip count stored in column 8 of the bitmap's row.
                    Header.MipMapCount = bitmaps.GetValue(index, 8)
                    Header.writeStruct(bw)
                    bw.Write(bmData)
                    bw.Flush()
                    bw.BaseStream.Seek(0, SeekOrigin.Begin)

                    Return SlimDX.Direct3D9.Texture.FromStream(DirectX.xDevice, memStream, Usage.None, Pool.Managed)
                Catch ee As Direct3D9Exception
                    Try
                        memStream.SetLength(0)

                        ' Last attempt declares no mip levels; if this also fails the method
                        ' returns Nothing.
                        Header.MipMapCount = 0
                        Header.writeStruct(bw)
                        bw.Write(bmData)
                        bw.Flush()
                        bw.BaseStream.Seek(0, SeekOrigin.Begin)

                        Return SlimDX.Direct3D9.Texture.FromStream(DirectX.xDevice, memStream, Usage.None, Pool.Managed)
                    Catch

                    End Try
                End Try
                Return Nothing
            End Try
        Catch
            ' Any other failure, such as uninitialized fields or an offset beyond pixelData, also
            ' yields Nothing.
            res = Nothing
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Deswizzles every flagged bitmap of the tag in place and writes both arrays back. Bitmaps
    ''' without bit 8 in column 6 are untouched, and any exception leaves the method silently.
    ''' </summary>
    Public Shared Sub Deswizzle(ByVal bitmTag As Magic.Core.Tag)
        Try
            Dim bitmaps As Array = bitmTag.Item("bitmaps")
            Dim Count As Integer
            Count = bitmaps.GetLength(0)
            Dim pixelData As Byte() = bitmTag.Item("processed pixel data")


            For I As Integer = 0 To Count - 1
                Dim index = I
                Dim bm As Arsenic.Bitmap.bitmType = CType(bitmaps.GetValue(index, 6), Arsenic.Bitmap.bitmType)
                ' Only rows with bit 8 set are processed; slice bounds follow the same next-offset
                ' rule as Texture.
                If (bm And 8) > 0 Then
                    Dim bmDataLength As Integer = 0
                    Dim bmDataOffset As Integer = bitmaps.GetValue(index, 10)

                    If Count > 1 Then
                        If index = Count - 1 Then
                            bmDataLength = pixelData.Length - bmDataOffset
                        Else
                            bmDataLength = bitmaps.GetValue(index + 1, 10) - bmDataOffset
                        End If
                    Else
                        bmDataLength = pixelData.Length
                    End If

                    Dim bmData(bmDataLength - 1) As Byte
                    Array.Copy(pixelData, bmDataOffset, bmData, 0, bmDataLength)

                    If IsNothing(bmData) Then
                        ' An empty slice leaves the whole method at once, so the write-back to the
                        ' tag below does not run for any bitmap.
                        Exit Sub
                    Else
                        If bmData.Length = 0 Then
                            Exit Sub
                        End If
                    End If
                    Dim Width, Height, Depth As Integer
                    Dim bmf As bitmFormat
                    Width = bitmaps.GetValue(index, 1)
                    Height = bitmaps.GetValue(index, 2)
                    Depth = bitmaps.GetValue(index, 3)
                    bmf = bitmaps.GetValue(index, 5)

                    ' DXT data is kept as is, but its flag bit is still cleared below, so every
                    ' processed row ends marked as not swizzled.
                    Select Case bmf
                        Case bitmFormat.BITM_FORMAT_DXT1, bitmFormat.BITM_FORMAT_DXT2AND3, bitmFormat.BITM_FORMAT_DXT4AND5
                            bmData = bmData
                        Case bitmFormat.BITM_FORMAT_A8, bitmFormat.BITM_FORMAT_Y8, bitmFormat.BITM_FORMAT_AY8
                            bmData = Swizzle.Reorder(bmData, Width, Height, -1, 8, Swizzle.SwizzleType.DeSwizzle)
                        Case bitmFormat.BITM_FORMAT_A8Y8, bitmFormat.BITM_FORMAT_R5G6B5, bitmFormat.BITM_FORMAT_A1R5G5B5, bitmFormat.BITM_FORMAT_A4R4G4B4
                            bmData = Swizzle.Reorder(bmData, Width, Height, -1, 16, Swizzle.SwizzleType.DeSwizzle)
                        Case bitmFormat.BITM_FORMAT_X8R8G8B8, bitmFormat.BITM_FORMAT_A8R8G8B8
                            bmData = Swizzle.Reorder(bmData, Width, Height, -1, 32, Swizzle.SwizzleType.DeSwizzle)
                        Case bitmFormat.BITM_FORMAT_P8, bitmFormat.BITM_FORMAT_A8_LIGHTMAP
                            bmData = Swizzle.Reorder(bmData, Width, Height, -1, 8, Swizzle.SwizzleType.DeSwizzle)
                    End Select
                    ' The reordered bytes overwrite the original slice with the same length,
                    ' keeping every other bitmap's offset valid.
                    Array.Copy(bmData, 0, pixelData, bmDataOffset, bmDataLength)
                    ' The bit is known to be set here, so Xor 8 clears it and a second Deswizzle
                    ' call leaves this bitmap alone.
                    bitmaps.SetValue(bm Xor 8, index, 6)

                End If
            Next
            bitmTag.Item("bitmaps") = bitmaps
            bitmTag.Item("processed pixel data") = pixelData
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns a cube texture built from six faces of bitmap index, with the header's mip count
    ''' taken from mips, or Nothing on any failure.
    ''' </summary>
    Public Function Cube(Optional ByVal index As Integer = 0, Optional Lightmap As Boolean = False, Optional ByVal mips As Integer = 0) As CubeTexture
        Try
            Dim bmDataLength As Integer = 0
            Dim bmDataOffset As Integer = bitmaps.GetValue(index, 10)

            If Count > 1 Then
                If index = Count - 1 Then
                    bmDataLength = pixelData.Length - bmDataOffset
                Else
                    bmDataLength = bitmaps.GetValue(index + 1, 10) - bmDataOffset
                End If
            Else
                bmDataLength = pixelData.Length
            End If

            Dim Header As Bitmap.DDS_HEADER_STRUCTURE = New DDS_HEADER_STRUCTURE(bitmaps, index)
            Dim bmData(bmDataLength - 1) As Byte
            Array.Copy(pixelData, bmDataOffset, bmData, 0, bmDataLength)

            Dim Width, Height, Depth As Integer
            Dim bm As bitmType
            Dim bmf As bitmFormat
            Width = bitmaps.GetValue(index, 1)
            Height = bitmaps.GetValue(index, 2)
            Depth = bitmaps.GetValue(index, 3)
            bmf = bitmaps.GetValue(index, 5)
            bm = bitmaps.GetValue(index, 6)

            ' Same swizzle test as Texture, written as a masked equality against bit 8.
            If (bm And CType(8, bitmType)) = CType(8, bitmType) Then
                Select Case bmf
                    Case bitmFormat.BITM_FORMAT_DXT1, bitmFormat.BITM_FORMAT_DXT2AND3, bitmFormat.BITM_FORMAT_DXT4AND5
                        bmData = bmData
                    Case bitmFormat.BITM_FORMAT_A8, bitmFormat.BITM_FORMAT_Y8, bitmFormat.BITM_FORMAT_AY8
                        bmData = Swizzle.Reorder(bmData, Width, Height, -1, 8, Swizzle.SwizzleType.DeSwizzle)
                    Case bitmFormat.BITM_FORMAT_A8Y8, bitmFormat.BITM_FORMAT_R5G6B5, bitmFormat.BITM_FORMAT_A1R5G5B5, bitmFormat.BITM_FORMAT_A4R4G4B4
                        bmData = Swizzle.Reorder(bmData, Width, Height, -1, 16, Swizzle.SwizzleType.DeSwizzle)
                    Case bitmFormat.BITM_FORMAT_X8R8G8B8, bitmFormat.BITM_FORMAT_A8R8G8B8
                        bmData = Swizzle.Reorder(bmData, Width, Height, -1, 32, Swizzle.SwizzleType.DeSwizzle)
                    Case bitmFormat.BITM_FORMAT_P8, bitmFormat.BITM_FORMAT_A8_LIGHTMAP
                        bmData = Swizzle.Reorder(bmData, Width, Height, -1, 8, Swizzle.SwizzleType.DeSwizzle)
                End Select
            End If

            ' BitmapSize is the byte size of one 2D face; CubeBitmapSize is the stride between
            ' faces in the source data. Each of the six faces is copied into a packed buffer, so
            ' with a 4096-byte face and a 5000-byte stride, face 2 is read from offset 10000 and
            ' written to 8192.
            Dim BitmapSize As Integer = Tag.CalculateBitmapSize(Width, Height, Depth, 0, bmf, bitmType.Texture_2D)
            Dim CubeBitmapSize As Integer = Tag.CalculateBitmapSize(Width, Height, Depth, 0, bmf, 6)
            Dim CubemapData(BitmapSize * 6 - 1) As Byte
            For Top As Integer = 0 To 5
                Array.Copy(bmData, CubeBitmapSize * Top, CubemapData, Top * BitmapSize, BitmapSize)
            Next

            Dim memStream As New MemoryStream()
            Dim bw As New BinaryWriter(memStream)
            ' 8-bit formats, P8 included, replace the constructor's header fields with a single
            ' 8-bit channel masked by the red mask; P8 pixels are not palette-expanded on this
            ' path.
            If bmf = bitmFormat.BITM_FORMAT_P8 Or bmf = bitmFormat.BITM_FORMAT_A8 Or bmf = bitmFormat.BITM_FORMAT_AY8 Or bmf = bitmFormat.BITM_FORMAT_Y8 Then
                Header.HeaderFlags = DDSEnum.DDSD_CAPS Or DDSEnum.DDSD_HEIGHT Or DDSEnum.DDSD_WIDTH Or DDSEnum.DDSD_PIXELFORMAT
                Header.PixelFlags = &H20000
                Header.RGBBitCount = 8
                Header.RBitMask = 255
                Header.GBitMask = 0
                Header.BBitMask = 0
                Header.RGBAlphaBitMask = 0 'with &HFF000000 - missing alpha
                Header.Caps1 = 256
            End If
            ' The caller's mips replaces the constructor's value and is the only mip count tried;
            ' there is no retry as in Texture.
            Header.MipMapCount = mips
            Header.writeStruct(bw)
            bw.Write(CubemapData)
            bw.Flush()
            bw.BaseStream.Seek(0, SeekOrigin.Begin)

            Try
                Dim cub As CubeTexture = CubeTexture.FromStream(DirectX.xDevice, memStream)
                Return cub
            Catch e As Direct3D9Exception
            End Try
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Stored as Short to match the tag's field width.
    ''' </summary>
    Public Enum bitmType As Short
        Texture_2D = 0
        Texture_3D = 1
        Cubemap = 2
        White = 3
    End Enum
    ''' <summary>
    ''' Format codes as stored in column 5, with type and flag values sharing the enum; duplicate
    ''' values mean BITM_TYPE_2D compares equal to BITM_FORMAT_A8 and BITM_FLAG_LINEAR equals 16,
    ''' the same as BITM_FORMAT_DXT4AND5.
    ''' </summary>
    Public Enum bitmFormat As Short
        BITM_FORMAT_A8 = 0
        BITM_FORMAT_Y8 = 1
        BITM_FORMAT_AY8 = 2
        BITM_FORMAT_A8Y8 = 3

        BITM_FORMAT_R5G6B5 = 6
        BITM_FORMAT_A1R5G5B5 = 8
        BITM_FORMAT_A4R4G4B4 = 9
        BITM_FORMAT_X8R8G8B8 = 10
        BITM_FORMAT_A8R8G8B8 = 11
        BITM_FORMAT_DXT1 = 14
        BITM_FORMAT_DXT2AND3 = 15
        BITM_FORMAT_DXT4AND5 = 16
        BITM_FORMAT_P8 = 17
        BITM_FORMAT_A8_LIGHTMAP = 18

        BITM_TYPE_2D = 0
        BITM_TYPE_3D = 1
        BITM_TYPE_CUBEMAP = 2

        BITM_FLAG_LINEAR = 16
    End Enum
End Class
