''' <summary>
''' OK and Cancel close this dialog through their DialogResult settings. OK is enabled only while a
''' tag (a node with no children) is selected, and the selection outlives the closing, since the
''' callers read the selected node's path afterwards.
''' </summary>
Public Class frmTag

    Private Sub trvTags_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trvTags.AfterSelect
        Button1.Enabled = e.Node.Nodes.Count = 0
    End Sub

    ''' <summary>Mono clears a tree's selection when the closed dialog's handles are destroyed.</summary>
    Protected Overrides Sub DestroyHandle()
        Dim picked As TreeNode = trvTags.SelectedNode
        MyBase.DestroyHandle()
        trvTags.SelectedNode = picked
    End Sub
End Class
