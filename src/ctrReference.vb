' Holds a tag path in a text box and raises ValueChanged on text edits while UserDidIt is true.
' Browse fills a tree dialog and copies the chosen node's full path into the box. Open splits the
' path into a name and an extension-derived type code and looks up the library index. It then
' selects any tab already tagged with that index, or opens a new tab hosting a ctrTag editor.
Imports Magic.Core, System.IO
Public Class ctrReference
    Public Event ValueChanged(ByVal sender As ctrReference)
    Public UserDidIt As Boolean = False
    Private Sub txtValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTag.TextChanged
        If UserDidIt = True Then
            RaiseEvent ValueChanged(Me)
        End If
    End Sub

    Private Sub txtBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBrowse.Click
        Using dlgBrowseTags As New frmTag
            Call MagicInterface.DisplayTreeDB(dlgBrowseTags.trvTags, files)
            If (dlgBrowseTags.ShowDialog() = DialogResult.OK) Then
                txtTag.Text = dlgBrowseTags.trvTags.SelectedNode.FullPath
            End If
        End Using
    End Sub

    Private Sub txtOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOpen.Click
        Dim found As Boolean = False
        Dim unk(1) As String
        If Path.GetExtension(txtTag.Text) = String.Empty Then Exit Sub
        ' For example, "a\b.model" gives the name "a\b" and the extension text "model".
        unk(0) = txtTag.Text.Replace(Path.GetExtension(txtTag.Text), "")
        unk(1) = cxpe.FromExtension(Path.GetExtension(txtTag.Text).Replace(".", "")).FourCC
        Dim Index As Integer = magicMap.Library.IndexByName(unk(0), unk(1))
        For Each doc As TD.SandDock.TabbedDocument In MainForm.tabManager.Documents
            If doc.Tag = Index Then
                found = True
                doc.Select()
            End If
        Next
        If found = False Then
            Dim unknown As Tag = magicMap.Library(Index)
            Dim newCtr As New ctrTag(unknown, unknown.Xpe)
            Dim newDoc As New TD.SandDock.TabbedDocument(MainForm.tabManager, newCtr, Path.GetFileName(txtTag.Text))
            newDoc.Open()
            ' Storing the index in Tag lets a later Open find and select this tab.
            newDoc.Tag = Index
        End If
    End Sub

End Class
