''' <summary>
''' Raises ValueChanged on a selection change only while UserDidIt is true, so code can set the
''' selection silently.
''' </summary>
Public Class ctrEnum
    Public Event ValueChanged(ByVal sender As ctrEnum)
    Public UserDidIt As Boolean = False
    Private Sub EnumValue_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnumValue.SelectedIndexChanged
        If UserDidIt = True Then
            RaiseEvent ValueChanged(Me)
        End If
    End Sub
End Class
