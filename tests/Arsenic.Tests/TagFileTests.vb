''' <summary>Tag files, scenario scripts and bitmaps.</summary>
Public Class TagFileTests
    ''' <summary>
    ''' Every test in the class writes under this one fixed temporary folder, and nothing here
    ''' deletes it, so files written by one test remain for the next.
    ''' </summary>
    Private Shared ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "arsenic-tagfiles")

    ''' <summary>Points the two tag folders at folders of this test's own.</summary>
    Private Shared Sub UseTestFolders()
        ' Replaces the whole settings object, so every setting other than the two tag folders
        ' takes its default value.
        appSettings = New Settings With {.XboxTagFolder = IO.Path.Combine(Root, "xbox"), .CETagFolder = IO.Path.Combine(Root, "ce")}
        ' The refs subfolders are needed because the tests write tags under refs and Fill points
        ' every reference at refs\missing; CreateDirectory also makes the parent folders and does
        ' nothing if they already exist.
        IO.Directory.CreateDirectory(IO.Path.Combine(appSettings.XboxTagFolder, "refs"))
        IO.Directory.CreateDirectory(IO.Path.Combine(appSettings.CETagFolder, "refs"))
    End Sub

    ''' <summary>Gives every field a value other than its default; each block gets one filled row.</summary>
    Private Shared Sub Fill(o As Object, definitions As List(Of HaloTag.TagDefinition))
        For Each d In definitions
            Dim t As Type = d.Field.FieldType, v As Object
            ' A block gets one new row, filled by the same recursion, so nested blocks of any
            ' depth each hold one filled row too; Add is called late-bound on the list created
            ' from the field's type.
            If d.FieldType = TagFieldAttribute.FieldType.Block Then
                Dim row = Activator.CreateInstance(d.ChildType)
                Fill(row, d.Children)
                v = Activator.CreateInstance(t) : v.Add(row)
            ElseIf t Is GetType(String) Then
                v = "name".PadRight(32, ChrW(0))
            ElseIf t Is GetType(TAG_REFERENCE) Then
                ' Neither folder ever holds refs\missing, so reading a filled tag back leaves this
                ' reference unresolved.
                v = New TAG_REFERENCE With {.FourCC = "bitm", .Filename = "refs\missing"}
            ElseIf t Is GetType(DATA_CONTAINER) Then
                ' ReferenceResolvesFromSecondFile checks for these three bytes after reading a
                ' bitmap through a reference.
                v = New DATA_CONTAINER With {.Unknown1 = 3, .Unknown4 = 9, .rawBytes = {1, 2, 3}}
            ElseIf t.IsArray Then
                v = Array.CreateInstance(t.GetElementType, d.FieldSize)
                ' Element i gets i Mod 99 + 2, never 0: index 0 gives 2, 98 gives 100, 99 gives 2
                ' again, which also stays within a byte.
                For i = 0 To d.FieldSize - 1 : v(i) = Convert.ChangeType(i Mod 99 + 2, t.GetElementType) : Next
            Else
                v = Convert.ChangeType(7, t)
            End If
            d.Field.SetValue(o, v)
        Next
    End Sub

    Private Shared Function Filled(fourCC As String) As HaloTag
        ' The tag is created from the type registered for fourCC and filled from that same
        ' fourCC's field definitions.
        Dim tag = Activator.CreateInstance(MagicInterface.tagTypes(fourCC))
        Fill(tag, MagicInterface.tagDefinitions(fourCC))
        Return tag
    End Function

    <Fact>
    Public Sub EveryTagClassRoundTrips()
        UseTestFolders()
        Dim first = IO.Path.Combine(Root, "first"), second = IO.Path.Combine(Root, "second")
        ' Each class is written, read back, and written again; equal bytes show that reading lost
        ' nothing that writing stores. Both files are overwritten for each class, and the fourCC
        ' names the failing class in the message.
        For Each fourCC In MagicInterface.tagTypes.Keys
            Filled(fourCC).ToTagFile(first)
            Dim back = HaloTag.FromTagFile(first, New TagIndex)
            Assert.IsType(MagicInterface.tagTypes(fourCC), back)
            back.ToTagFile(second)
            Assert.True(IO.File.ReadAllBytes(first).SequenceEqual(IO.File.ReadAllBytes(second)), fourCC)
        Next
    End Sub

    ''' <summary>By name the Xbox folder comes first; a reference is read from the CE folder.</summary>
    <Fact>
    Public Sub ReferenceResolvesFromSecondFile()
        UseTestFolders()
        ' The bitmap is only in the CE folder while the meter is only in the Xbox folder, so
        ' reading the meter must look up its reference in the other folder.
        Filled("bitm").ToTagFile(IO.Path.Combine(appSettings.CETagFolder, "refs", "meter.bitmap"))
        Dim meter As SHADER_TRANSPARENT_METER_TAG = Filled("smet")
        meter.map.Filename = "refs\meter"
        meter.ToTagFile(IO.Path.Combine(appSettings.XboxTagFolder, "refs", "m.shader_transparent_meter"))
        Dim back As SHADER_TRANSPARENT_METER_TAG = HaloTag.FromTagFile("refs\m", "smet", New TagIndex)
        Dim bitmap = Assert.IsType(Of BITMAP_TAG)(back.map.Reference)
        Assert.Equal(3, bitmap.processed_pixel_data.rawBytes.Length)
    End Sub

    <Fact>
    Public Sub TagInNeitherFolderIsNothing()
        UseTestFolders()
        Assert.Null(New TagIndex().GetDependencyTag("refs\missing", "bitm"))
    End Sub

    ''' <summary>The sample scenario's scripts decompile to their source.</summary>
    <Fact>
    Public Sub SampleScriptsDecompile()
        SampleMap.Open(New TreeView)
        Dim scnr As Tag = SampleMap.MapTag("levels\sample\sample", "scnr"), nl = Environment.NewLine
        Scripts.LoadScripts(scnr)
        Assert.Equal("(script startup intro " & nl & "(begin " & nl & "(sleep 30) " & nl & "(ai_place enc_alpha/squad_a) " & nl & "(hud_set_help_text msg_welcome)))", Scripts.ParseScript(Scripts.ScriptList(0), scnr))
        Assert.Equal("(script continuous watch " & nl & "(print ""hello"" player_count))", Scripts.ParseScript(Scripts.ScriptList(1), scnr))
        Dim titles As Array = scnr.Xpe.FieldByName("cutscene titles").AddBlock(scnr("cutscene titles"), -1)
        titles.SetValue("title_one", 0, 1) : scnr("cutscene titles") = titles
        Dim data As Byte() = scnr("script syntax data").Data
        ' Syntax nodes are 20 bytes from offset 56, so node 4 spans 136 to 155; byte 141 is the
        ' low byte of its third short and byte 155 the last byte of its final 4-byte field.
        data(141) = 14 : data(155) = 0 ' node 4: the short 30 becomes cutscene title 0
        ' Reloading rebuilds ScriptList from the changed syntax data.
        Scripts.LoadScripts(scnr)
        Assert.Contains(nl & "(sleep title_one) " & nl, Scripts.ParseScript(Scripts.ScriptList(0), scnr))
    End Sub

    ''' <summary>Little-endian syntax data (every field reversed but the bytes at 40-43) swaps to the big-endian form.</summary>
    <Fact>
    Public Sub SwapScriptsMakesBigEndian()
        SampleMap.Open(New TreeView)
        Dim scnr As Tag = SampleMap.MapTag("levels\sample\sample", "scnr")
        Dim big As Byte() = scnr("script syntax data").Data, little As Byte() = big.Clone, p = 32
        ' The header fields cover bytes 32 to 55 (24 bytes); the four 1-byte fields at 40-43 are
        ' unchanged by reversing, which is why they stay as they are.
        Dim widths As New List(Of Integer) From {2, 2, 4, 1, 1, 1, 1, 2, 2, 2, 2, 4}
        ' Each node is 20 bytes (four 2-byte and three 4-byte fields); for example, 156 bytes of
        ' data give (156 - 56) \ 20 = 5 nodes.
        For i = 1 To (big.Length - 56) \ 20 : widths.AddRange({2, 2, 2, 2, 4, 4, 4}) : Next
        For Each n In widths : Array.Reverse(little, p, n) : p += n : Next
        scnr("script syntax data").Data = little
        Scripts.SwapScripts(scnr)
        Assert.Equal(big, scnr("script syntax data").Data)
    End Sub

    ''' <summary>The swizzled entry of the sample bitmap gives a texture of, and unswizzles in place to, the plain gradient.</summary>
    <Fact>
    Public Sub SwizzledBitmapUnswizzles()
        SampleMap.Open(New TreeView)
        Dim bitm As Tag = SampleMap.MapTag("bitmaps\sample\ground", "bitm")
        ' Pixel i is at column i Mod 16 and row i \ 16; for i = 17 the value is &HFF101000,
        ' written little-endian as 00 10 10 FF.
        Dim plain = Enumerable.Range(0, 256).SelectMany(Function(i) BitConverter.GetBytes(&HFF000000UI Or CUInt(i Mod 16) << 20 Or CUInt(i \ 16) << 12))
        ' Skip(128) passes the 4-byte DDS magic and the 124-byte header.
        Assert.Equal(plain, Dds(New Arsenic.Bitmap(bitm).Texture(1)).Skip(128))
        Arsenic.Bitmap.Deswizzle(bitm)
        Assert.Equal(plain, CType(bitm("processed pixel data"), Byte()).Skip(1024))
        Assert.Equal(1S, bitm("bitmaps")(1, 6))
    End Sub

    ''' <summary>A P8 entry is expanded through the NormalMaps palette; a cube entry gathers six faces.</summary>
    <Fact>
    Public Sub PalettedAndCubeBitmapsMakeTextures()
        SampleMap.Open(New TreeView)
        Dim bitm As Tag = SampleMap.MapTag("bitmaps\sample\ground", "bitm"), rows As Array = bitm("bitmaps")
        rows.SetValue(17S, 1, 5) : rows.SetValue(1S, 1, 6) ' entry 1: P8, not swizzled
        ' Index byte i picks palette entry i, so the 256 expanded 4-byte pixels must equal the
        ' whole palette.
        Array.Copy(Enumerable.Range(0, 256).Select(Function(i) CByte(i)).ToArray(), 0, bitm("processed pixel data"), 1024, 256)
        Assert.Equal(NormalMaps, Dds(New Arsenic.Bitmap(bitm).Texture(1)).Skip(128).Take(1024))
        ' Six 1024-byte faces fill 6144 bytes, so entry 1's data is moved to begin after them.
        rows.SetValue(2S, 0, 4) : rows.SetValue(6144, 1, 10) ' entry 0: a cube map of six 1024-byte faces
        Dim faces = Enumerable.Range(0, 6144).Select(Function(i) CByte(i \ 1024))
        bitm("processed pixel data") = faces.Concat(New Byte(1023) {}).ToArray()
        Dim cube As Byte() = Dds(New Arsenic.Bitmap(bitm).Cube(0))
        ' File offset 112 is the header's caps2 field; &HFE00 is the DDS cube-map flag with all
        ' six face flags.
        Assert.Equal(&HFE00, BitConverter.ToInt32(cube, 112))
        Assert.Equal(faces, cube.Skip(128))
    End Sub

    ''' <summary>The DDS header names DXT4/5 data DXT5 and gives A4R4G4B4 its A, R, G, B nibbles.</summary>
    <Fact>
    Public Sub DdsHeaderFormats()
        Dim rows(1, 10) As Object
        For r = 0 To 1 : rows(r, 1) = 16S : rows(r, 2) = 16S : rows(r, 3) = 1S : rows(r, 4) = 0S : rows(r, 10) = 0 : Next
        rows(0, 5) = 16S : rows(1, 5) = 9S
        Assert.Equal("DXT5", New Arsenic.Bitmap.DDS_HEADER_STRUCTURE(rows, 0).FourCC)
        Dim h As New Arsenic.Bitmap.DDS_HEADER_STRUCTURE(rows, 1)
        Assert.Equal({&HF000, &HF00, &HF0, &HF}, {h.RGBAlphaBitMask, h.RBitMask, h.GBitMask, h.BBitMask})
    End Sub

    ''' <summary>The DDS file a texture was made from.</summary>
    Private Shared Function Dds(texture As SlimDX.Direct3D9.BaseTexture) As Byte()
        ' The DDS bytes a texture was made from are read through reflection from BaseTexture's
        ' non-public instance field Data.
        Return GetType(SlimDX.Direct3D9.BaseTexture).GetField("Data", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(texture)
    End Function
End Class
