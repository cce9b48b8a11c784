''' <summary>Jobs 17-19: tag files, scenario scripts and bitmaps.</summary>
Public Class TagFileTests
    Private Shared ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "arsenic-tagfiles")

    Shared Sub New()
        If appSettings Is Nothing Then appSettings = New Settings
        appSettings.XboxTagFolder = IO.Path.Combine(Root, "xbox")
        appSettings.CETagFolder = IO.Path.Combine(Root, "ce")
        IO.Directory.CreateDirectory(IO.Path.Combine(appSettings.XboxTagFolder, "refs"))
        IO.Directory.CreateDirectory(IO.Path.Combine(appSettings.CETagFolder, "refs"))
    End Sub

    ''' <summary>Gives every field a value other than its default; each block gets one filled row.</summary>
    Private Shared Sub Fill(o As Object, definitions As List(Of HaloTag.TagDefinition))
        For Each d In definitions
            Dim t As Type = d.Field.FieldType, v As Object
            If d.FieldType = TagFieldAttribute.FieldType.Block Then
                Dim row = Activator.CreateInstance(d.ChildType)
                Fill(row, d.Children)
                v = Activator.CreateInstance(t) : v.Add(row)
            ElseIf t Is GetType(String) Then
                v = "name".PadRight(32, ChrW(0))
            ElseIf t Is GetType(TAG_REFERENCE) Then
                v = New TAG_REFERENCE With {.FourCC = "bitm", .Filename = "refs\missing"}
            ElseIf t Is GetType(DATA_CONTAINER) Then
                v = New DATA_CONTAINER With {.Unknown1 = 3, .Unknown4 = 9, .rawBytes = {1, 2, 3}}
            ElseIf t.IsArray Then
                v = Array.CreateInstance(t.GetElementType, d.FieldSize)
                For i = 0 To d.FieldSize - 1 : v(i) = Convert.ChangeType(i Mod 99 + 2, t.GetElementType) : Next
            Else
                v = Convert.ChangeType(7, t)
            End If
            d.Field.SetValue(o, v)
        Next
    End Sub

    Private Shared Function Filled(fourCC As String) As HaloTag
        Dim tag = Activator.CreateInstance(MagicInterface.tagTypes(fourCC))
        Fill(tag, MagicInterface.tagDefinitions(fourCC))
        Return tag
    End Function

    <Fact>
    Public Sub EveryTagClassRoundTrips()
        Dim first = IO.Path.Combine(Root, "first"), second = IO.Path.Combine(Root, "second")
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
        Assert.Null(New TagIndex().GetDependencyTag("refs\missing", "bitm"))
    End Sub
End Class
