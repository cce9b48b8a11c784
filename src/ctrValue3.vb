''' <summary>
''' Raises ValueChanged on a text change in any of the three boxes, but only while UserDidIt is
''' True.
''' </summary>
Public Class ctrValue3

    Public Event ValueChanged(ByVal sender As ctrValue3)
    ''' <summary>
    ''' Code can fill the boxes with this False and raise no event.
    ''' </summary>
    Public UserDidIt As Boolean = False

    Private Sub txtValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        If Me.UserDidIt Then
            RaiseEvent ValueChanged(Me)
        End If
    End Sub


    Private Sub txtValue2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue2.TextChanged
        If Me.UserDidIt Then
            RaiseEvent ValueChanged(Me)
        End If
    End Sub

    Private Sub txtValue3_TextChanged(sender As Object, e As EventArgs) Handles txtValue3.TextChanged
        If Me.UserDidIt Then
            RaiseEvent ValueChanged(Me)
        End If
    End Sub
End Class
