' Keeps the state for one open map: the tag dictionaries built once when the module loads, the
' current HaloMap, a shared Cxpe instance and a status label. OpenMap closes any current map and
' then builds a new HaloMap from the folder paths in appSettings, passing it the shared cxpe and
' label. CloseMap disposes the map and rebuilds cxpe through Load. DisplayTree and DisplayTreeDB
' turn backslash-separated tag paths into TreeView folders through the recursive AddNode, which
' uses FindNode to reuse folders that already exist. Load(statusLbl) has to run before CloseMap
' meets an open map, because CloseMap writes to lblStatus.
Imports Magic.Core
Public Module MagicInterface
    Public tagTypes As Dictionary(Of String, Type) = HaloTag.BuildTagTypeDictionary
    Public tagExtensions As Dictionary(Of String, String) = HaloTag.BuildExtensionDictionary
    Public tagDefinitions As Dictionary(Of String, List(Of HaloTag.TagDefinition)) = HaloTag.BuildTagDefinitionDictionary

    Public magicMap As HaloMap
    Public cxpe As Cxpe
    Public lblStatus As ToolStripStatusLabel

    Public Sub OpenMap(filename As String, trvtags As TreeView)
        ' Closing first disposes the previous map and rebuilds cxpe, so the new HaloMap gets a
        ' fresh Cxpe and not the one the old map used.
        CloseMap()
        magicMap = New HaloMap(filename, appSettings.CETagFolder, appSettings.CEMapFolder + "\bitmaps.map", appSettings.CEMapFolder + "\sounds.map", appSettings.XboxTagFolder, cxpe, lblStatus)
    End Sub
    Public Sub CloseMap()
        If Not IsNothing(magicMap) Then
            lblStatus.Text = "Closing..."
            magicMap.Dispose()
            magicMap = Nothing
            ' cxpe is dropped together with the map and built again by Load below, so the next
            ' OpenMap never shares it with the disposed map.
            cxpe = Nothing
            lblStatus.Text = "Freeing allocated memory..."
            GC.Collect()
            lblStatus.Text = "Reinitializing internal structure..."
            Load()
            lblStatus.Text = "Not doing shit."
        End If
    End Sub
    ''' <summary>
    ''' Builds Cxpe from the embedded resource stream, adding a hash list stream only when
    ''' hashlist.md5 exists in the working directory; lblStatus is left unchanged.
    ''' </summary>
    Public Sub Load()
        If IO.File.Exists("hashlist.md5") Then
            cxpe = New Cxpe(New IO.MemoryStream(My.Resources.halo), New IO.FileStream("hashlist.md5", IO.FileMode.Open))
        Else
            cxpe = New Cxpe(New IO.MemoryStream(My.Resources.halo))
        End If
    End Sub
    ''' <summary>
    ''' Same as Load() but also stores the label that OpenMap and CloseMap report status to.
    ''' </summary>
    Public Sub Load(statusLbl As ToolStripStatusLabel)
        If IO.File.Exists("hashlist.md5") Then
            cxpe = New Cxpe(New IO.MemoryStream(My.Resources.halo), New IO.FileStream("hashlist.md5", IO.FileMode.Open))
        Else
            cxpe = New Cxpe(New IO.MemoryStream(My.Resources.halo))
        End If
        lblStatus = statusLbl
    End Sub
    ''' <summary>
    ''' Each library entry e becomes a leaf: the path is split on backslashes, the last segment is
    ''' dropped so only folders remain, and the leaf text is the file name plus the extension cxpe
    ''' gives for the entry's class. Tag holds e so a selected node maps back to its library index.
    ''' Example: "a\b\c" gives folders {"a","b"} and the leaf "c.&lt;extension&gt;".
    ''' </summary>
    Public Sub DisplayTree(trvTags As TreeView)
        With trvTags
            .Nodes.Clear()
            .BeginUpdate()
            If Not magicMap Is Nothing Then
                Dim t As TreeNode
                For e = 0 To magicMap.Library.Count - 1
                    t = New TreeNode
                    Dim s As String() = magicMap.Library.GetName(e).Split("\")
                    Array.Resize(s, s.Length - 1)
                    t.Text = magicMap.Library.GetName(e).Substring(magicMap.Library.GetName(e).LastIndexOf("\") + 1).TrimEnd(vbNullString) + "." + cxpe(magicMap.Library.GetClass(e)).Extension
                    t.Tag = e
                    AddNode(s, 0, .Nodes, t)
                Next
            End If
            .Sort()
            .EndUpdate()
        End With
    End Sub
    ''' <summary>
    ''' Paths are normalised to backslashes and the XboxTagFolder prefix plus its trailing backslash
    ''' is cut off, so only the relative path builds the tree. Leaves carry the string "DBTAG" in
    ''' place of an index, and a NodeSorter orders them.
    ''' </summary>
    Public Sub DisplayTreeDB(trvTags As TreeView, tagDb As ObjectModel.ReadOnlyCollection(Of String))
        With trvTags
            .Nodes.Clear()
            .TreeViewNodeSorter = New NodeSorter
            .BeginUpdate()
            Dim t As TreeNode
            For e = 0 To tagDb.Count - 1
                t = New TreeNode
                Dim n As String = tagDb(e).Replace(IO.Path.DirectorySeparatorChar, "\").Replace((Globals.appSettings.XboxTagFolder.Replace(IO.Path.DirectorySeparatorChar, "\") + "\"), "")
                Dim s As String() = n.Split(("\"))
                Array.Resize(s, s.Length - 1)
                t.Text = n.Substring(n.LastIndexOf("\") + 1).TrimEnd(vbNullString)
                t.Tag = "DBTAG"
                AddNode(s, 0, .Nodes, t)
            Next
            .Sort()
            .EndUpdate()
        End With
    End Sub
    ''' <summary>
    ''' Count is ByRef and goes up once per level, so it walks sHierarchy as the recursion descends.
    ''' Missing folders are created with image 12. When Count reaches the array length the leaf is
    ''' added, or, if a node with the same text already exists there, that node is set in bold so no
    ''' duplicate is added. Example {"a","b"}: Count 0 handles a, 1 handles b under a, and 2 adds
    ''' the leaf under b.
    ''' </summary>
    Private Sub AddNode(ByRef sHierarchy As String(), ByRef Count As Integer, ByVal Parent As TreeNodeCollection, ByRef HighLevel As TreeNode)
        Dim Lowest As Boolean = sHierarchy.Length.Equals(Count)
        Dim nNode As New TreeNode
        If Lowest = True Then
            Dim nItemIndex As Integer = FindNode(Parent, HighLevel.Text)
            If nItemIndex > -1 Then
                Parent.Item(nItemIndex).NodeFont = New System.Drawing.Font("arial", 8, FontStyle.Bold)
            Else
                Parent.Add(HighLevel)
            End If
        Else
            Dim nItemIndex As Integer = FindNode(Parent, sHierarchy(Count))
            If nItemIndex < 0 Then
                nNode.Text = sHierarchy(Count)
                nNode.ImageIndex = 12
                nNode.SelectedImageIndex = 12
                Parent.Add(nNode)
            Else
                nNode = Parent.Item(nItemIndex)
            End If
        End If

        Count += 1
        If Lowest = False Then AddNode(sHierarchy, Count, nNode.Nodes, HighLevel)

    End Sub
    ''' <summary>
    ''' Linear scan returning the index of the first node whose text equals Name, or -1 when none
    ''' does.
    ''' </summary>
    Private Function FindNode(ByVal Parent As TreeNodeCollection, ByVal Name As String)
        For x As Integer = 0 To Parent.Count - 1
            If Parent.Item(x).Text = Name Then Return x
        Next
        Return -1
    End Function

End Module
