''' <summary>
''' Makes an item-collection tag drawable and pickable by resolving its first permutation to a
''' cached object. The constructor and the TagHasChanged handler run the same lookup, so edits to
''' the tag swap the object that is drawn. Render and Intercept forward to that object and do
''' nothing when none was found. Dispose detaches the handler from the tag.
''' </summary>
Public Class ItemCollection
    Private item As Obje
    Private itemTag As Magic.Core.Tag
    Public Sub New(ByVal itmcTag As Magic.Core.Tag)
        AddHandler itmcTag.TagHasChanged, AddressOf Changed
        itemTag = itmcTag

        Dim PermutationArray As Array = itmcTag("item permutations")
        Dim PermutationCount As Integer = PermutationArray.GetLength(0)
        If PermutationCount > 0 Then
            ' Column 2 of the first permutation row holds the object's library index; ReturnObject
            ' yields Nothing for a negative index.
            Dim item As Integer = PermutationArray.GetValue(0, 2)
            Me.item = ReturnObject(item)
        End If
    End Sub
    Sub Changed(ByVal itmcTag As Magic.Core.Tag)
        Dim PermutationArray As Array = itmcTag("item permutations")
        Dim PermutationCount As Integer = PermutationArray.GetLength(0)
        ' An emptied permutation list keeps the previously resolved object.
        If PermutationCount > 0 Then
            Dim item As Integer = PermutationArray.GetValue(0, 2)
            Me.item = ReturnObject(item)
        End If
    End Sub
    Sub Render(ByVal xDevice As SlimDX.Direct3D9.Device)
        If Not item Is Nothing Then item.Render(xDevice)
    End Sub
    Function Intercept(ByVal eX As Integer, ByVal eY As Integer, ByVal pMatrix As SlimDX.Matrix, ByRef Distance As Single) As Boolean
        If item Is Nothing Then Return False
        Return item.Intercept(eX, eY, pMatrix, Distance)
    End Function
    Sub Dispose()
        If Not itemTag Is Nothing Then
            RemoveHandler itemTag.TagHasChanged, AddressOf Changed
            itemTag = Nothing
        End If
        If Not item Is Nothing Then item.Dispose()
    End Sub
End Class
