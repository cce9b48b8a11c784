' Sample data (not a stand-in): `SampleData <folder>` writes there sample.map, bitmaps.map, sounds.map,
' hashlist.md5 (the name of the map's unnamed tag), the tag folders tags (Xbox) and tags_ce (CE), with tag
' files written by the program's own HaloTag.ToTagFile, and settings.xml pointing the program at them.
Imports System.IO
Imports System.Reflection
Imports Arsenic
Imports Magic.Core

Public Module Program
    Private defs As Cxpe

    Public Function Main(args As String()) As Integer
        Dim folder As String = Path.GetFullPath(args(0))
        Directory.CreateDirectory(folder)
        defs = New Cxpe(New MemoryStream(CType(New Resources.ResourceManager("Arsenic.Resources", GetType(HaloTag).Assembly).GetObject("halo"), Byte())))
        Dim tags As List(Of SampleTag) = Sample.Tags()
        Dim hashes As List(Of String) = New MapWriter(defs, tags.Where(Function(t) t.InMap).ToList()).Write(folder, "sample")
        File.WriteAllLines(Path.Combine(folder, "hashlist.md5"), hashes)
        For Each t As SampleTag In tags.Where(Function(x) x.Folder IsNot Nothing)
            Dim file As String = Path.Combine(folder, t.Folder, t.Name.Replace("\"c, Path.DirectorySeparatorChar) & "." & t.Extension)
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            Dim fourCC As String = defs.FromExtension(t.Extension).FourCC
            Dim h As HaloTag = Activator.CreateInstance(MagicInterface.tagTypes(fourCC))
            Fill(h, MagicInterface.tagDefinitions(fourCC), t.Values)
            h.ToTagFile(file)
        Next
        Dim s As New Settings With {.XboxTagFolder = Path.Combine(folder, "tags"), .CETagFolder = Path.Combine(folder, "tags_ce"), .CEMapFolder = folder, .XboxMapFolder = folder}
        Using f As New FileStream(Path.Combine(folder, "settings.xml"), FileMode.Create)
            Call New Xml.Serialization.XmlSerializer(GetType(Settings)).Serialize(f, s)
        End Using
        Console.WriteLine("Sample map and tags written to " & folder)
        Return 0
    End Function

    ''' <summary>Sets every field of a tag class (or block element) instance from the sample values, or to its default.</summary>
    Private Sub Fill(o As Object, definitions As List(Of HaloTag.TagDefinition), values As Dictionary(Of String, Object))
        For Each d As HaloTag.TagDefinition In definitions
            Dim v As Object = MapWriter.Lookup(values, d.Field.GetCustomAttribute(Of TagFieldAttribute).OriginalName)
            Select Case d.FieldType
                Case TagFieldAttribute.FieldType.String
                    v = If(CStr(v), "").PadRight(32, ChrW(0))
                Case TagFieldAttribute.FieldType.Float1
                    v = CSng(v)
                Case TagFieldAttribute.FieldType.Float2, TagFieldAttribute.FieldType.Float3, TagFieldAttribute.FieldType.Float4
                    v = If(v, New Single(d.FieldSize - 1) {})
                Case TagFieldAttribute.FieldType.Int1, TagFieldAttribute.FieldType.DWordFlags, TagFieldAttribute.FieldType.SelfReference
                    v = CInt(v)
                Case TagFieldAttribute.FieldType.Int2, TagFieldAttribute.FieldType.Int3, TagFieldAttribute.FieldType.Int4, TagFieldAttribute.FieldType.ModelIndexBlock, TagFieldAttribute.FieldType.BitmapDataBlock, TagFieldAttribute.FieldType.ModelVertexBlock
                    v = If(v, New Integer(d.FieldSize - 1) {})
                Case TagFieldAttribute.FieldType.Enum, TagFieldAttribute.FieldType.WordFlags, TagFieldAttribute.FieldType.Short1
                    v = CShort(v)
                Case TagFieldAttribute.FieldType.Short2, TagFieldAttribute.FieldType.Short3, TagFieldAttribute.FieldType.Short4
                    v = If(v, New Short(d.FieldSize - 1) {})
                Case TagFieldAttribute.FieldType.Char, TagFieldAttribute.FieldType.CharFlags
                    v = CByte(v)
                Case TagFieldAttribute.FieldType.Padding
                    v = New Byte(d.FieldSize - 1) {}
                Case TagFieldAttribute.FieldType.TagReference
                    Dim r As New TAG_REFERENCE
                    If v IsNot Nothing Then
                        r.FourCC = defs.FromExtension(Path.GetExtension(v).Substring(1)).FourCC
                        r.Filename = v.Substring(0, v.LastIndexOf("."c))
                    End If
                    v = r
                Case TagFieldAttribute.FieldType.Block
                    Dim rows As IList = Activator.CreateInstance(d.Field.FieldType)
                    For Each row As Dictionary(Of String, Object) In If(v, {})
                        Dim element As Object = Activator.CreateInstance(d.ChildType)
                        Fill(element, d.Children, row)
                        rows.Add(element)
                    Next
                    v = rows
                Case Else ' data fields
                    Dim bytes As Byte() = If(TryCast(v, Byte()), {})
                    v = New DATA_CONTAINER With {.rawBytes = bytes, .Unknown1 = bytes.Length}
            End Select
            d.Field.SetValue(o, v)
        Next
    End Sub
End Module
