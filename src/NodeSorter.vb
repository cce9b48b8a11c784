''' <summary>
''' Orders a tag tree: folders (nodes with children) before files, then by text, ignoring case.
''' </summary>
Public Class NodeSorter
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim a As TreeNode = x, b As TreeNode = y
        If (a.Nodes.Count > 0) <> (b.Nodes.Count > 0) Then Return If(a.Nodes.Count > 0, -1, 1)
        Return String.Compare(a.Text, b.Text, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
