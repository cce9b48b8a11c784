''' <summary>
''' The main window: the map's tag tree, the tag tabs and the 3-D view, with the program's menus.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Settings are loaded first, or a fresh Settings when Load gives Nothing, because LoadFiles
    ''' reads appSettings.XboxTagFolder; the render timer starts only when DirectX initialises on
    ''' the viewport.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        appSettings = Settings.Load()
        If appSettings Is Nothing Then appSettings = New Settings
        MagicInterface.Load(lblStatus)
        Globals.MainForm = Me
        LoadFiles()
        If DirectX.InitializeDX(viewport) Then tmrRender.Start()
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The timer stops before CloseMap so that no later Render tick draws from a map that is
        ' being released.
        tmrRender.Stop()
        CloseMap()
    End Sub

    Private Sub tmrRender_Tick(sender As Object, e As EventArgs) Handles tmrRender.Tick
        DirectX.Render()
    End Sub

#Region "Map"
    ''' <summary>
    ''' Opens the map, fills the tree and loads its scenario into the 3-D view.
    ''' </summary>
    Public Sub OpenMap(ByVal filename As String)
        ' Clearing the previous map first empties the tabs, BSP menu, tree and selections, so
        ' nothing still points into the old library.
        CloseMap()
        MagicInterface.OpenMap(filename, trvTags)
        MagicInterface.DisplayTree(trvTags)
        ' Only the first tag of class "scnr" is used; with none, SelectedScenario stays Nothing
        ' from CloseMap and the BSP menu stays empty.
        For i As Integer = 0 To magicMap.Library.Count - 1
            If magicMap.Library.GetClass(i) = "scnr" Then
                SelectedScenario = New Scenario(magicMap.Library(i))
                Exit For
            End If
        Next
        If SelectedScenario IsNot Nothing Then
            For i As Integer = 0 To SelectedScenario.BSPS.Length - 1
                ' The item text is the name of the library tag at column 4 of row i of "structure
                ' bsps", and the item's Tag keeps i for the click handler.
                Dim item As New ToolStripMenuItem(magicMap.Library.GetName(SelectedScenario.scnrTag("structure bsps").GetValue(i, 4))) With {.Tag = i}
                ' SelectedScenario is read when the item is clicked, not when it is built.
                AddHandler item.Click, Sub(s, a) SelectedScenario.SelectBSP(CType(s, ToolStripMenuItem).Tag)
                mnuBSP.DropDownItems.Add(item)
            Next
        End If
    End Sub

    Public Sub CloseMap()
        ' Mono's TabControl fails to clear its pages while the focus is inside one.
        ActiveControl = trvTags
        tabManager.TabPages.Clear()
        mnuBSP.DropDownItems.Clear()
        trvTags.Nodes.Clear()
        SelectedScenario = Nothing
        SelectedModel = Nothing
        Managers.Clear()
        MagicInterface.CloseMap()
    End Sub

    Private Sub mnuOpenMap_Click(sender As Object, e As EventArgs) Handles mnuOpenMap.Click
        Using dlg As New OpenFileDialog With {.Filter = "Maps (*.map)|*.map|All files (*.*)|*.*", .InitialDirectory = appSettings.CEMapFolder}
            If dlg.ShowDialog(Me) = DialogResult.OK Then OpenMap(dlg.FileName)
        End Using
    End Sub

    Private Sub mnuCloseMap_Click(sender As Object, e As EventArgs) Handles mnuCloseMap.Click
        CloseMap()
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Tag tree"
    ''' <summary>
    ''' Opens the tag in its own tab, or brings its tab to the front when it is open.
    ''' </summary>
    Public Sub OpenTag(ByVal index As Integer)
        ' Documents are matched by their Tag, which holds the library index that is set at the end
        ' of this method.
        For Each doc As TD.SandDock.TabbedDocument In tabManager.Documents
            If doc.Tag = index Then
                doc.Select()
                Exit Sub
            End If
        Next
        Dim t As Tag = magicMap.Library(index)
        ' The title is the part of the tag name after the last backslash plus the Xpe extension,
        ' so "a\b\c" with extension "bitmap" becomes "c.bitmap"; with no backslash, LastIndexOf
        ' gives -1 and the whole name is kept.
        Dim newDoc As New TD.SandDock.TabbedDocument(tabManager, New ctrTag(t, t.Xpe), t.Name.Substring(t.Name.LastIndexOf("\") + 1) & "." & t.Xpe.Extension)
        newDoc.Open()
        newDoc.Tag = index
    End Sub

    Private Sub trvTags_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles trvTags.NodeMouseDoubleClick
        ' Only nodes whose Tag is an Integer library index open a tab; other nodes are ignored.
        If TypeOf e.Node.Tag Is Integer Then OpenTag(e.Node.Tag)
    End Sub

    Private Sub trvTags_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trvTags.AfterSelect
        ' Selecting a "mod2" or "mode" tag makes it the selected model; any other selection keeps
        ' the previous model.
        If TypeOf e.Node.Tag Is Integer AndAlso (magicMap.Library.GetClass(e.Node.Tag) = "mod2" OrElse magicMap.Library.GetClass(e.Node.Tag) = "mode") Then
            SelectedModel = Managers.ReturnModel(e.Node.Tag)
        End If
    End Sub

    Private Sub trvTags_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles trvTags.ItemDrag
        Dim node As TreeNode = e.Item
        ' The drag payload is the boxed Integer index, which viewport_DragEnter looks for as
        ' GetType(Integer).
        If TypeOf node.Tag Is Integer Then trvTags.DoDragDrop(node.Tag, DragDropEffects.Copy)
    End Sub
#End Region

#Region "3-D view"
    Private Sub viewport_MouseDown(sender As Object, e As MouseEventArgs) Handles viewport.MouseDown
        ' MouseChange runs for every press, before the scenario check, and viewport_MouseUp undoes
        ' it, so the pair stays balanced even with no map open.
        DirectX.MouseChange(True)
        If SelectedScenario Is Nothing Then Exit Sub
        If e.Button = MouseButtons.Left Then
            SelectedScenario.SelectObject(e.X, e.Y)
        ElseIf e.Button = MouseButtons.Right Then
            ' A new context menu is built on each right click, and its Tag keeps the clicked
            ' viewport point.
            Dim cm As ContextMenuStrip = SelectedScenario.CreateContext()
            cm.Tag = New Point(e.X, e.Y)
            cm.Show(viewport, e.Location)
        End If
    End Sub

    Private Sub viewport_MouseMove(sender As Object, e As MouseEventArgs) Handles viewport.MouseMove
        ' An object moves only while the left button is held and the scenario reports a selection.
        If e.Button = MouseButtons.Left AndAlso SelectedScenario IsNot Nothing AndAlso SelectedScenario.ObjectSelected Then SelectedScenario.MoveObject(e.X, e.Y)
    End Sub

    Private Sub viewport_MouseUp(sender As Object, e As MouseEventArgs) Handles viewport.MouseUp
        DirectX.MouseChange(False)
    End Sub

    Private Sub viewport_DragEnter(sender As Object, e As DragEventArgs) Handles viewport.DragEnter
        ' Unless both tests pass, Effect stays None and the drop is refused.
        If e.Data.GetDataPresent(GetType(Integer)) AndAlso SelectedScenario IsNot Nothing Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub viewport_DragDrop(sender As Object, e As DragEventArgs) Handles viewport.DragDrop
        ' DragEventArgs gives screen coordinates, so they are converted to viewport client
        ' coordinates before the drop.
        Dim p As Point = viewport.PointToClient(New Point(e.X, e.Y))
        SelectedScenario.DropObject(e.Data.GetData(GetType(Integer)), p.X, p.Y)
    End Sub

    Private Sub mnuShowFPS_Click(sender As Object, e As EventArgs) Handles mnuShowFPS.Click
        rFPS = mnuShowFPS.Checked
    End Sub
#End Region

#Region "Tools and help"
    Private Sub mnuSettings_Click(sender As Object, e As EventArgs) Handles mnuSettings.Click
        Using dlg As New frmSettings
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click
        Using dlg As New frmAbout
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuReportBug_Click(sender As Object, e As EventArgs) Handles mnuReportBug.Click, mnuRequestFeature.Click
        ' One handler serves both menu items; the caption is the item text without ampersands or
        ' trailing dots, so "&Report Bug..." becomes "Report Bug".
        Dim caption As String = CType(sender, ToolStripMenuItem).Text.Replace("&", "").TrimEnd(".")
        Dim summary As String = InputBox("Summary:", caption)
        ' InputBox returns an empty string on Cancel, so an empty summary stops here, while an
        ' empty detail is still sent.
        If summary = "" Then Exit Sub
        Dim detail As String = InputBox("Detail:", caption)
        Try
            ' The identity of the sender chooses between a bug report and a feature request.
            If sender Is mnuReportBug Then Reporter.ReportBug(summary, detail) Else Reporter.ReportFeature(summary, detail)
            MsgBox("Sent. Thank you.", MsgBoxStyle.Information, caption)
        Catch ex As Net.WebException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, caption)
        End Try
    End Sub
#End Region

End Class
