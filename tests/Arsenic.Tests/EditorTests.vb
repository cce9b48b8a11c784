''' <summary>
''' On the sample map through the main form: tags opened in tabs and edited through their rows, a model previewed from the tree.
''' Text is typed by setting a row's box, which reports it as the user's (UserDidIt is set once the row is filled).
''' </summary>
Public Class EditorTests
    Inherits SampleMapForm

    ''' <summary>Opens the tag as a double-click in the tree does, and gives its tab's editor.</summary>
    Private Function Open(name As String, fourCC As String) As ctrTag
        form.OpenTag(magicMap.Library.IndexByName(name, fourCC))
        Return form.tabManager.SelectedTab.Controls(0)
    End Function

    ''' <summary>The row (of ctrTag, or of a block's panel) that edits field or column index.</summary>
    Private Shared Function Row(Of T As Control)(parent As Control, index As Integer) As T
        Return parent.Controls.OfType(Of T)().First(Function(c) CInt(c.Tag) = index)
    End Function

    ''' <summary>Number and vector edits reach the tag, raise TagHasChanged, and are still shown when the tab is opened again.</summary>
    <Fact>
    Public Sub FieldEditReachesTheTagAndItsListeners()
        Dim tag As Tag = SampleMap.MapTag("shaders\sample\ground", "senv")
        Dim changes As Integer = 0
        AddHandler tag.TagHasChanged, Sub(t) changes += 1
        Dim editor As ctrTag = Open("shaders\sample\ground", "senv")
        Dim scale As Integer = tag.Xpe.IndexByName("bump map scale")
        Row(Of ctrValue1)(editor, scale).txtValue.Text = "2.5"
        Dim colour As Integer = tag.Xpe.IndexByName("perpendicular color")
        Row(Of ctrValue3)(editor, colour).txtValue2.Text = "0.25"
        Assert.Equal(2.5F, tag(scale))
        Assert.Equal(0.25F, tag(colour)(1))
        Row(Of ctrValue3)(editor, colour).txtValue2.Text = "-"
        Assert.Equal(0.25F, tag(colour)(1))
        Row(Of ctrValue3)(editor, colour).txtValue2.Text = "-0.2"
        Assert.Equal(-0.2F, tag(colour)(1))
        Assert.Equal(4, changes)
        Open("scenery\rock\rock", "scen")
        Assert.Same(editor, Open("shaders\sample\ground", "senv"))
        Assert.Equal(2, form.tabManager.Documents.Length)
        Assert.Equal("2.5", Row(Of ctrValue1)(editor, scale).txtValue.Text)
        Row(Of ctrValue1)(editor, scale).txtValue.Focus()
        Assert.True(Row(Of ctrValue1)(editor, scale).txtValue.Focused)
        form.CloseMap()
        Assert.Empty(form.tabManager.TabPages)
    End Sub

    ''' <summary>Rows added, edited, copied, pasted and deleted change the tag's block, nested blocks too; a block collapses.</summary>
    <Fact>
    Public Sub BlockRowsChangeTheTagsArray()
        Dim scnr As Tag = SampleMap.MapTag("levels\sample\sample", "scnr")
        Dim editor As ctrTag = Open("levels\sample\sample", "scnr")
        Dim flags As ctrReflexive = Row(Of ctrReflexive)(editor, scnr.Xpe.IndexByName("netgame flags"))
        Dim team As Integer = scnr.Xpe.FieldByName("netgame flags")("team index")
        flags.cmbBlockIndex.SelectedIndex = 1
        flags.btnCopy.PerformClick()
        flags.btnAddChunk.PerformClick()
        Assert.Equal(6, scnr("netgame flags").GetLength(0))
        Row(Of ctrValue1)(flags.pnlControls, team).txtValue.Text = "3"
        Assert.Equal(3, CInt(scnr("netgame flags")(5, team)))
        flags.btnPaste.PerformClick()
        Assert.Equal(7, scnr("netgame flags").GetLength(0))
        Assert.Equal(New Object() {9.0F, 0.0F, 0.0F}, scnr("netgame flags")(6, 0))
        Row(Of ctrValue3)(flags.pnlControls, 0).txtValue.Text = "4"
        Assert.Equal(New Object() {9.0F, 0.0F, 0.0F}, scnr("netgame flags")(1, 0))
        flags.cmbBlockIndex.SelectedIndex = 0
        flags.btnDeleteChunk.PerformClick()
        Assert.Equal(6, scnr("netgame flags").GetLength(0))
        Assert.Equal(New Object() {9.0F, 0.0F, 0.0F}, scnr("netgame flags")(0, 0))
        Dim weaponType As TextBox = Row(Of ctrValue1)(Row(Of ctrReflexive)(editor, scnr.Xpe.IndexByName("weapons")).pnlControls, 0).txtValue
        weaponType.Text = ""
        DirectX.Render()
        weaponType.Text = "1"
        Assert.Equal(1S, scnr("weapons")(0, 0))

        Dim field As Xpe.Field = scnr.Xpe.FieldByName("encounters")
        Dim squads As Integer = field("squads"), moves As Integer = field.FieldByName("squads")("move positions")
        Dim nested As ctrReflexive = Row(Of ctrReflexive)(Row(Of ctrReflexive)(Row(Of ctrReflexive)(editor, scnr.Xpe.IndexByName("encounters")).pnlControls, squads).pnlControls, moves)
        nested.btnAddChunk.PerformClick()
        Assert.Equal(3, scnr("encounters")(0, squads)(0, moves).GetLength(0))
        Row(Of ctrValue1)(nested.pnlControls, 1).txtValue.Text = "45"
        Assert.Equal(45, CSng(scnr("encounters")(0, squads)(0, moves)(2, 1)))

        Dim height As Integer = flags.Height
        flags.btnCollapse.PerformClick()
        Assert.Equal(32, flags.Height)
        flags.btnCollapse.PerformClick()
        Assert.InRange(flags.Height, height, height + 8)
    End Sub

    ''' <summary>A tag picked in frmTag (listed in NodeSorter's order) is imported from the tags folder, stored as its library index and opens in its own tab, once; so does a reference read from the tag.</summary>
    <Fact>
    Public Sub PickedReferenceIsStoredAndOpensInItsTab()
        Dim rock As Tag = SampleMap.MapTag("scenery\rock\rock", "scen")
        Dim field As Integer = rock.Xpe.IndexByName("modifier shader")
        Dim editor As ctrTag = Open("scenery\rock\rock", "scen")
        Dim reference As ctrReference = Row(Of ctrReference)(editor, field)
        reference.txtOpen.PerformClick() ' an empty reference opens nothing
        Assert.Equal(1, form.tabManager.Documents.Length)
        Assert.Equal(-1, magicMap.Library.IndexByName("shaders\sample\moss", "senv"))
        Dim top As String() = Nothing
        Answer("moss.shader_environment", Sub(picker) top = picker.trvTags.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
        reference.txtBrowse.PerformClick()
        Assert.Equal(top.OrderBy(Function(t) t, StringComparer.OrdinalIgnoreCase), top)
        Dim moss As Integer = magicMap.Library.IndexByName("shaders\sample\moss", "senv")
        Assert.NotEqual(-1, moss)
        Assert.Equal(moss, rock(field))
        For i As Integer = 1 To 2
            Open("scenery\rock\rock", "scen")
            reference.txtOpen.PerformClick()
        Next
        Assert.Equal(2, form.tabManager.Documents.Length)
        Assert.Equal(moss, form.tabManager.SelectedTab.Tag)
        Assert.Equal("moss.shader_environment", form.tabManager.SelectedTab.Text)
        Open("scenery\rock\rock", "scen")
        Row(Of ctrReference)(editor, rock.Xpe.IndexByName("model")).txtOpen.PerformClick() ' its text comes from the tag
        Assert.Equal("box.gbxmodel", form.tabManager.SelectedTab.Text)
    End Sub

    ''' <summary>A model chosen in the tree becomes the previewed model, which the next frame draws; other tags leave it.</summary>
    <Fact>
    Public Sub ModelChosenInTheTreeIsPreviewed()
        Dim folder As TreeNode = form.trvTags.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "objects").Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "box")
        form.trvTags.SelectedNode = folder.Nodes(0)
        Assert.Same(Managers.ReturnModel(magicMap.Library.IndexByName("objects\box\box", "mod2")), SelectedModel)
        Dim model As Model = SelectedModel
        form.trvTags.SelectedNode = folder
        form.trvTags.SelectedNode = form.trvTags.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "shaders").Nodes(0).Nodes(0)
        Assert.Same(model, SelectedModel)
        DirectX.Render()
    End Sub

    ''' <summary>An enum stores the index of the chosen name; flag item i toggles bit 2^i.</summary>
    <Fact>
    Public Sub EnumStoresTheIndexAndFlagsTheBit()
        Dim tag As Tag = SampleMap.MapTag("shaders\sample\ground", "senv")
        Dim editor As ctrTag = Open("shaders\sample\ground", "senv")
        Dim type As ctrEnum = Row(Of ctrEnum)(editor, tag.Xpe.IndexByName("type"))
        type.EnumValue.SelectedItem = "blended specular"
        Assert.Equal(2, CInt(tag(type.Tag)))
        Dim flags As ctrFlags = editor.Controls.OfType(Of ctrFlags)().First()
        Dim before As Integer = tag(flags.Tag)
        flags.cList.SetItemChecked(2, Not flags.cList.GetItemChecked(2))
        Assert.Equal(before Xor 4, CInt(tag(flags.Tag)))
    End Sub

    ''' <summary>Block strings are UTF-16 in a unicode string list and ASCII in a string list, shown without and stored with a closing NUL.</summary>
    <Fact>
    Public Sub StringsAreUnicodeInUstrAndAsciiInStrList()
        For Each list In {({"ui\sample_text", "ustr", "Hello"}), ({"ui\sample_strings", "str#", "alpha"})}
            Dim tag As Tag = SampleMap.MapTag(list(0), list(1))
            Dim block As ctrReflexive = Row(Of ctrReflexive)(Open(list(0), list(1)), 0)
            Dim box As TextBox = Row(Of ctrValue1)(block.pnlControls, 0).txtValue
            Assert.Equal(list(2), box.Text)
            box.Text = "Hi"
            Dim encoding As System.Text.Encoding = If(list(1) = "ustr", System.Text.Encoding.Unicode, System.Text.Encoding.ASCII)
            Assert.Equal(encoding.GetBytes("Hi" & ChrW(0)), tag("string references")(0, 0))
        Next
    End Sub
End Class
