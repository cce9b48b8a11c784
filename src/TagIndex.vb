''' <summary>
''' Resolves the tags that tag files reference: each name and class is read once from the two tag
''' folders through HaloTag.FromTagFile and then kept.
''' </summary>
Public Class TagIndex
    Private ReadOnly tags As New Dictionary(Of String, HaloTag)

    Public Function GetDependencyTag(ByVal filename As String, ByVal fourCC As String) As HaloTag
        Dim key As String = filename & "." & fourCC
        If Not tags.ContainsKey(key) Then tags(key) = HaloTag.FromTagFile(filename, fourCC, Me)
        Return tags(key)
    End Function
End Class
