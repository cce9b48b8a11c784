''' <summary>
''' OK and Cancel close this dialog through their DialogResult settings. The selection outlives the
''' closing, since the callers read the selected node's path afterwards.
''' </summary>
Public Class frmTag

    ''' <summary>Mono clears a tree's selection when the closed dialog's handles are destroyed.</summary>
    Protected Overrides Sub DestroyHandle()
        Dim picked As TreeNode = trvTags.SelectedNode
        MyBase.DestroyHandle()
        trvTags.SelectedNode = picked
    End Sub
End Class
