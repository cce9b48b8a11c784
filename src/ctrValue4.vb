''' <summary>
''' Relays edits in any of its four text boxes as one ValueChanged event that carries the control
''' itself, but only while the public UserDidIt flag is True.
''' </summary>
Public Class ctrValue4

    Public Event ValueChanged(ByVal sender As ctrValue4)
    ''' <summary>
    ''' Starts False, so no event fires until a caller sets it; clearing it around text set from
    ''' code keeps those updates silent.
    ''' </summary>
    Public UserDidIt As Boolean = False

    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs) Handles txtValue.TextChanged

        If UserDidIt Then
            RaiseEvent ValueChanged(Me)
        End If

    End Sub

    Private Sub txtValue2_TextChanged(sender As Object, e As EventArgs) Handles txtValue2.TextChanged

        If UserDidIt Then
            RaiseEvent ValueChanged(Me)
        End If

    End Sub

    Private Sub txtValue3_TextChanged(sender As Object, e As EventArgs) Handles txtValue3.TextChanged

        If UserDidIt Then
            RaiseEvent ValueChanged(Me)
        End If

    End Sub

    Private Sub txtValue4_TextChanged(sender As Object, e As EventArgs) Handles txtValue4.TextChanged

        If UserDidIt Then
            RaiseEvent ValueChanged(Me)
        End If

    End Sub
End Class
