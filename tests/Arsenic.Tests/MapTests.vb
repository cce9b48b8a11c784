''' <summary>The sample that SampleData writes (once a run), and the sample map opened as frmMain opens a map.</summary>
Public Module SampleMap
    Private _folder As String

    Public Function Folder() As String
        If _folder Is Nothing Then
            _folder = IO.Path.Combine(IO.Path.GetTempPath(), "arsenic-sample-" & Process.GetCurrentProcess().Id)
            SampleData.Program.Main({_folder})
        End If
        Return _folder
    End Function

    ''' <summary>Opens sample.map from the sample folder (its settings.xml and hashlist.md5) into tree.</summary>
    Public Sub Open(tree As TreeView)
        Dim current As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = Folder()
        Try
            appSettings = Settings.Load()
            MagicInterface.Load(New ToolStripStatusLabel)
            MagicInterface.OpenMap(IO.Path.Combine(Folder(), "sample.map"), tree)
            MagicInterface.DisplayTree(tree)
        Finally
            Environment.CurrentDirectory = current
        End Try
    End Sub

    Public Function MapTag(name As String, fourCC As String) As Tag
        Return magicMap.Library(magicMap.Library.IndexByName(name, fourCC))
    End Function
End Module

Public Class MapTests
    ''' <summary>Job 2: the map's tags show in the tree by folder, with extensions; closing releases the map.</summary>
    <Fact>
    Public Sub OpenMapShowsTagsByFolderAndCloses()
        Dim tree As New TreeView
        SampleMap.Open(tree)
        Dim leaf As TreeNode = tree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "levels").Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "sample.scenario")
        Assert.Equal("scnr", magicMap.Library.GetClass(leaf.Tag))
        Assert.Contains("sample_strings.string_list", tree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "ui").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)) ' named by hashlist.md5
        Assert.EndsWith("tags in sample.map.", lblStatus.Text)
        MagicInterface.CloseMap()
        Assert.Null(magicMap)
        Assert.NotNull(cxpe)
    End Sub

    ''' <summary>Numeric reads follow the byte order, also through a BinaryReader reference; strings are raw.</summary>
    <Fact>
    Public Sub EndianReadsAndWritesFollowTheByteOrder()
        Dim ms As New IO.MemoryStream
        Dim w As New EndianWriter(ms, ByteOrder.BigEndian)
        w.Write(258) : w.Write("ab", True) : w.WriteFourCC("sky ")
        Assert.Equal(New Byte() {0, 0, 1, 2, 97, 98, 0, 115, 107, 121, 32}, ms.ToArray())
        Dim r As IO.BinaryReader = New EndianReader(New IO.MemoryStream(ms.ToArray()), ByteOrder.LittleEndian)
        Assert.Equal(&H2010000, r.ReadInt32())
        Dim e As EndianReader = r
        Assert.Equal("ab", e.ReadString(2, True))
        Assert.Equal(" yks", e.ReadFourCC())
    End Sub

    ''' <summary>Blocks, references and data (in the map, in bitmaps.map, and a BSP's through the scenario) are read through pointers.</summary>
    <Fact>
    Public Sub BlocksReferencesAndDataAreReadThroughPointers()
        SampleMap.Open(New TreeView)
        Dim scnr As Tag = MapTag("levels\sample\sample", "scnr")
        Dim bsps As Array = scnr("structure bsps")
        Assert.Equal(2, bsps.GetLength(0))
        Dim bsp As Tag = magicMap.Library(bsps.GetValue(1, 4))
        Assert.Equal("levels\sample\sample_b", bsp.Name)
        Assert.Equal(-6.0F, bsp("world bounds z")(0))
        Assert.Equal(New Single() {0.5F, 0.6F, 0.7F}, magicMap.Library(scnr("skies")(0, 0))("outdoor fog color"))
        Dim bitm As Tag = MapTag("bitmaps\sample\ground", "bitm")
        Assert.Equal(2048, bitm("processed pixel data").Length)
        Assert.Equal(1024, bitm("bitmaps")(1, 10))
        Assert.Equal(376, scnr("script syntax data").Data.Length)
    End Sub

    ''' <summary>A dependency is found in the map, else imported from the Xbox tag folder (its references too, from the CE one), else -1.</summary>
    <Fact>
    Public Sub GetDependencyTagFindsOrImports()
        SampleMap.Open(New TreeView)
        Dim library As TagLibrary = magicMap.Library, count As Integer = library.Count
        Assert.Equal(library.IndexByName("scenery\rock\rock", "scen"), library.GetDependencyTag("scenery\rock\rock", "scen", appSettings.XboxTagFolder, appSettings.CETagFolder))
        Assert.Equal(count, library.Count)
        Dim crate As Integer = library.GetDependencyTag("scenery\crate\crate", "scen", appSettings.XboxTagFolder, False, appSettings.CETagFolder)
        Dim model As Tag = library(library(crate)("model"))
        Assert.Equal("objects\crate\crate", model.Name)
        Assert.Equal(library.IndexByName("shaders\sample\box", "soso"), model("shaders")(0, 0))
        Assert.Equal(count + 2, library.Count)
        Assert.Equal(-1, library.GetDependencyTag("scenery\none", "scen", appSettings.XboxTagFolder, appSettings.CETagFolder))
    End Sub

    ''' <summary>AddBlock appends a default row or a deep copy; DeleteBlock removes a row, or gives the rows back for -1.</summary>
    <Fact>
    Public Sub AddBlockAndDeleteBlock()
        SampleMap.Open(New TreeView)
        Dim scnr As Tag = MapTag("levels\sample\sample", "scnr")
        Dim field As Xpe.Field = scnr.Xpe.FieldByName("netgame flags")
        Dim rows As Array = scnr("netgame flags")
        Dim added As Array = field.AddBlock(field.AddBlock(rows, -1), 2)
        Assert.Equal(rows.GetLength(0) + 2, added.GetLength(0))
        Assert.Equal(New Single(2) {}, added(rows.GetLength(0), 0))
        Assert.Equal(-1, added(rows.GetLength(0), field("weapon group")))
        added(rows.GetLength(0) + 1, 0)(0) = 99.0F
        Assert.Equal(5.0F, rows(2, 0)(0))
        Assert.Equal(rows(1, 0), field.DeleteBlock(rows, 0)(0, 0))
        Assert.Same(rows, field.DeleteBlock(rows, -1))
    End Sub

    ''' <summary>Unknown names give Nothing and -1; the setter coerces typed text and keeps the old value for unfinished text.</summary>
    <Fact>
    Public Sub UnknownNamesAndTypedValues()
        SampleMap.Open(New TreeView)
        Dim scnr As Tag = MapTag("levels\sample\sample", "scnr")
        Assert.Null(scnr(CStr(Nothing)))
        Assert.Null(scnr("biped"))
        scnr("biped") = 1
        Assert.Equal(-1, scnr.Xpe.FieldByName("netgame flags")("rotation"))
        Dim i As Integer = scnr.Xpe.IndexByName("local north")
        scnr(i) = "1.5"
        Assert.Equal(1.5F, scnr(i))
        scnr(i) = "-"
        Assert.Equal(1.5F, scnr(i))
        Dim changed As Tag = Nothing
        AddHandler scnr.TagHasChanged, Sub(t) changed = t
        scnr.Update()
        Assert.Same(scnr, changed)
    End Sub
End Class
