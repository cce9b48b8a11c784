''' <summary>
''' Maps a pixel's coordinates to its index in swizzled order.
''' </summary>
Public Class SwizzleClass
    Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal depth As Integer)
    End Sub

    Public Function Swizzle(ByVal x As Integer, ByVal y As Integer, ByVal z As Integer) As Integer
    End Function
End Class
