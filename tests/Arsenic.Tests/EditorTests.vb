Imports TD.SandDock

''' <summary>Jobs 3, 4, 5 and 12: tags opened from the sample map in tabs of the main form, edited through their rows.</summary>
Public Class EditorTests
    Implements IDisposable

    Private ReadOnly form As New frmMain

    Public Sub New()
        form.Show()
        SampleMap.Open(form.trvTags)
        LoadFiles()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        form.Dispose()
    End Sub

    ''' <summary>Opens the tag as a double-click in the tree does, and gives its tab's editor.</summary>
    Private Function Open(name As String, fourCC As String) As ctrTag
        form.OpenTag(magicMap.Library.IndexByName(name, fourCC))
        Return form.tabManager.SelectedTab.Controls(0)
    End Function

    ''' <summary>The row (of ctrTag, or of a block's panel) that edits field or column index.</summary>
    Private Shared Function Row(Of T As Control)(parent As Control, index As Integer) As T
        Return parent.Controls.OfType(Of T)().First(Function(c) CInt(c.Tag) = index)
    End Function

    ''' <summary>Types text into a box as a user does: the row reports it only while UserDidIt is set.</summary>
    Private Shared Sub Type(box As TextBox, text As String)
        box.Text = text
    End Sub

    ''' <summary>Job 3 (and 12): number and vector edits reach the tag, raise TagHasChanged, and are still shown when the tab is opened again.</summary>
    <Fact>
    Public Sub FieldEditReachesTheTagAndItsListeners()
        Dim tag As Tag = SampleMap.Find("shaders\sample\ground", "senv")
        Dim changes As Integer = 0
        AddHandler tag.TagHasChanged, Sub(t) changes += 1
        Dim editor As ctrTag = Open("shaders\sample\ground", "senv")
        Dim scale As Integer = tag.Xpe.IndexByName("bump map scale")
        Type(Row(Of ctrValue1)(editor, scale).txtValue, "2.5")
        Dim colour As Integer = tag.Xpe.IndexByName("perpendicular color")
        Type(Row(Of ctrValue3)(editor, colour).txtValue2, "0.25")
        Assert.Equal(2.5F, tag(scale))
        Assert.Equal(0.25F, tag(colour)(1))
        Assert.Equal(2, changes)
        Open("scenery\rock\rock", "scen")
        Assert.Same(editor, Open("shaders\sample\ground", "senv"))
        Assert.Equal(2, form.tabManager.Documents.Length)
        Assert.Equal("2.5", Row(Of ctrValue1)(editor, scale).txtValue.Text)
    End Sub

    ''' <summary>Job 4: rows added, edited, copied, pasted and deleted change the tag's block, nested blocks too; a block collapses.</summary>
    <Fact>
    Public Sub BlockRowsChangeTheTagsArray()
        Dim scnr As Tag = SampleMap.Find("levels\sample\sample", "scnr")
        Dim editor As ctrTag = Open("levels\sample\sample", "scnr")
        Dim flags As ctrReflexive = Row(Of ctrReflexive)(editor, scnr.Xpe.IndexByName("netgame flags"))
        Dim team As Integer = scnr.Xpe.FieldByName("netgame flags")("team index")
        flags.cmbBlockIndex.SelectedIndex = 1
        flags.btnCopy.PerformClick()
        flags.btnAddChunk.PerformClick()
        Assert.Equal(6, scnr("netgame flags").GetLength(0))
        Type(Row(Of ctrValue1)(flags.pnlControls, team).txtValue, "3")
        Assert.Equal(3, CInt(scnr("netgame flags")(5, team)))
        flags.btnPaste.PerformClick()
        Assert.Equal(7, scnr("netgame flags").GetLength(0))
        Assert.Equal(New Single() {9, 0, 0}, scnr("netgame flags")(6, 0))
        Type(Row(Of ctrValue3)(flags.pnlControls, 0).txtValue, "4")
        Assert.Equal(New Single() {9, 0, 0}, scnr("netgame flags")(1, 0))
        flags.cmbBlockIndex.SelectedIndex = 0
        flags.btnDeleteChunk.PerformClick()
        Assert.Equal(6, scnr("netgame flags").GetLength(0))
        Assert.Equal(New Single() {9, 0, 0}, scnr("netgame flags")(0, 0))

        Dim field As Xpe.Field = scnr.Xpe.FieldByName("encounters")
        Dim squads As Integer = field("squads"), moves As Integer = field.FieldByName("squads")("move positions")
        Dim nested As ctrReflexive = Row(Of ctrReflexive)(Row(Of ctrReflexive)(Row(Of ctrReflexive)(editor, scnr.Xpe.IndexByName("encounters")).pnlControls, squads).pnlControls, moves)
        nested.btnAddChunk.PerformClick()
        Assert.Equal(3, scnr("encounters")(0, squads)(0, moves).GetLength(0))
        Type(Row(Of ctrValue1)(nested.pnlControls, 1).txtValue, "45")
        Assert.Equal(45, CSng(scnr("encounters")(0, squads)(0, moves)(2, 1)))

        Dim height As Integer = flags.Height
        flags.btnCollapse.PerformClick()
        Assert.Equal(32, flags.Height)
        flags.btnCollapse.PerformClick()
        Assert.InRange(flags.Height, height, height + 8)
    End Sub
End Class
