''' <summary>
''' Shows bMask as check boxes in cList, with item i standing for bit value 2^i. Checking an item
''' toggles its bit and raises ValueChanged; SetItems copies the mask back into the boxes.
''' </summary>
Public Class ctrFlags
    Public bMask As New BitMask
    Private Setting As Boolean = False

    Public Event ValueChanged(sender As ctrFlags)

    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles cList.ItemCheck
        'toggle the bit
        If Setting Then Exit Sub

        ' Index 3 gives 2^4/2 = 8.
        bMask.ToggleBit(CInt(Math.Pow(2, e.Index + 1) / 2))
        RaiseEvent ValueChanged(Me)
    End Sub

    Public Sub SetItems()
        ' Stops the ItemCheck handler from toggling bits again on SetItemChecked calls.
        Setting = True

        For i As Integer = 0 To cList.Items.Count - 1
            Dim val As Integer = CInt(Math.Pow(2, i + 1) / 2)
            cList.SetItemChecked(i, bMask.BitOn(val))
        Next


        Setting = False
    End Sub

End Class
