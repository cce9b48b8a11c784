''' <summary>
''' Single-box editor that raises ValueChanged on text changes only while UserDidIt is True.
''' </summary>
Public Class ctrValue1

    Event ValueChanged(ByVal sender As ctrValue1)
    Public UserDidIt As Boolean = False
    Public Unicode As Boolean = False

    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs) Handles txtValue.TextChanged
        If UserDidIt = True Then
            RaiseEvent ValueChanged(Me)
        End If
    End Sub

End Class
