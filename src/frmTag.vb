''' <summary>
''' OK and Cancel close this dialog through their DialogResult settings. OK is enabled only while a
''' tag (a node with no children) is selected, since the callers read the selected node's path.
''' </summary>
Public Class frmTag

    Private Sub trvTags_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trvTags.AfterSelect
        Button1.Enabled = e.Node.Nodes.Count = 0
    End Sub
End Class
