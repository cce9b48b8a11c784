''' <summary>
''' Animation values for shaders, from the time now.
''' </summary>
Public Module FunctionGenerator
    Public Function One() As Single
        Return 1
    End Function
    Public Function Zero() As Single
        Return 0
    End Function
    Public Function Cosine(ByVal period As Single, ByVal scale As Single) As Single
    End Function
    Public Function Triangle(ByVal period As Single, ByVal scale As Single) As Single
    End Function
    Public Function Slide(ByVal period As Single, ByVal scale As Single) As Single
    End Function
    Public Function Noise(ByVal scale As Single) As Single
    End Function
    Public Function Jitter(ByVal scale As Single) As Single
    End Function
    Public Function Wander(ByVal period As Single, ByVal scale As Single) As Single
    End Function
    Public Function Spark(ByVal scale As Single) As Single
    End Function
End Module
