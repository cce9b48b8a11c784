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

    ''' <summary>Answers the next frmTag with the tag file whose path ends with file, after showing the dialog to seen.</summary>
    Public Sub Answer(file As String, Optional seen As Action(Of frmTag) = Nothing)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim picker As frmTag = Application.OpenForms.OfType(Of frmTag)().FirstOrDefault()
                                   If picker Is Nothing Then Exit Sub
                                   timer.Stop()
                                   If seen IsNot Nothing Then seen(picker)
                                   picker.trvTags.SelectedNode = Leaves(picker.trvTags.Nodes).First(Function(n) n.FullPath.EndsWith(file))
                                   picker.Button1.PerformClick()
                               End Sub
        timer.Start()
    End Sub

    Private Function Leaves(nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode)().SelectMany(Function(n) If(n.Nodes.Count = 0, {n}, Leaves(n.Nodes)))
    End Function
End Module

''' <summary>The main form, started in the sample folder (its settings.xml and hashlist.md5), with sample.map opened in it.</summary>
Public MustInherit Class SampleMapForm
    Implements IDisposable

    Protected ReadOnly form As New frmMain
    Private ReadOnly current As String = Environment.CurrentDirectory

    Protected Sub New()
        Environment.CurrentDirectory = SampleMap.Folder()
        form.Show()
        form.OpenMap(IO.Path.Combine(SampleMap.Folder(), "sample.map"))
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        form.Dispose()
        Environment.CurrentDirectory = current
    End Sub
End Class

Public Class MapTests
    Inherits SampleMapForm

    ''' <summary>The map opened in the main form shows its tags in the tree by folder, with extensions; Close Map empties the tree and releases the map.</summary>
    <Fact>
    Public Sub OpenMapShowsTagsByFolderAndCloses()
        Dim tree As TreeView = form.trvTags
        Dim leaf As TreeNode = tree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "levels").Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "sample.scenario")
        Assert.Equal("scnr", magicMap.Library.GetClass(leaf.Tag))
        Assert.Contains("sample_strings.string_list", tree.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "ui").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)) ' named by hashlist.md5
        Assert.EndsWith("tags in sample.map.", form.lblStatus.Text)
        form.mnuCloseMap.PerformClick()
        Assert.Empty(tree.Nodes)
        Assert.Null(magicMap)
        Assert.NotNull(cxpe)
    End Sub
End Class
