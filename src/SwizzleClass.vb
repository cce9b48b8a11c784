''' <summary>
''' Maps a pixel's coordinates to its index in swizzled order: the bits of x, y and z are
''' interleaved, lowest first, x before y before z, while each still has bits left.
''' </summary>
Public Class SwizzleClass
    Private maskX, maskY, maskZ As Integer

    Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal depth As Integer)
        Dim bit As Integer = 1, index As Integer = 1
        Do While bit < width Or bit < height Or bit < depth
            If bit < width Then maskX = maskX Or index : index <<= 1
            If bit < height Then maskY = maskY Or index : index <<= 1
            If bit < depth Then maskZ = maskZ Or index : index <<= 1
            bit <<= 1
        Loop
    End Sub

    Public Function Swizzle(ByVal x As Integer, ByVal y As Integer, ByVal z As Integer) As Integer
        Return Spread(x, maskX) Or Spread(y, maskY) Or Spread(z, maskZ)
    End Function

    ''' <summary>
    ''' Puts the low bits of value, in order, into the set bits of mask.
    ''' </summary>
    Private Shared Function Spread(ByVal value As Integer, ByVal mask As Integer) As Integer
        Dim result As Integer = 0, bit As Integer = 1, m As Integer = 1
        Do While m <= mask AndAlso m > 0
            If (mask And m) <> 0 Then
                If (value And bit) <> 0 Then result = result Or m
                bit <<= 1
            End If
            m <<= 1
        Loop
        Return result
    End Function
End Class
