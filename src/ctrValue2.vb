''' <summary>
''' Two-box editor that raises ValueChanged when either box changes, but only while UserDidIt is
''' True.
''' </summary>
Public Class ctrValue2

    Event ValueChanged(ByVal sender As ctrValue2)
    Public UserDidIt As Boolean = False

    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs) Handles txtValue.TextChanged
        If UserDidIt = True Then
            RaiseEvent ValueChanged(Me)
        End If
    End Sub

    Private Sub txtValue2_TextChanged(sender As Object, e As EventArgs) Handles txtValue2.TextChanged
        If UserDidIt = True Then
            RaiseEvent ValueChanged(Me)
        End If
    End Sub

End Class
