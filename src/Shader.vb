''' <summary>
''' Maps a shader animation function code to a value from FunctionGenerator, passing the period and
''' scale to the generators that take them.
''' </summary>
Public Module Shader
    Function Animate(ByVal tFunction As Int16, ByVal period As Single, ByVal scale As Single) As Single
        ' Codes 2 and 3, 4 and 5, and 6 and 7 each share one generator. Codes 0 and 1 ignore
        ' period and scale, and any code outside 0 to 11 yields 0.
        Select Case tFunction
            Case 0
                'Change Color
                Return FunctionGenerator.One
            Case 1
                'change alpha
                Return FunctionGenerator.Zero
            Case 2, 3
                'Cosine variable
                Return FunctionGenerator.Cosine(period, scale)
            Case 4, 5
                'Diagonal wave
                Return FunctionGenerator.Triangle(period, scale)
            Case 6, 7
                'Slide
                Return FunctionGenerator.Slide(period, scale)
            Case 8
                'Noise
                Return FunctionGenerator.Noise(scale)
            Case 9
                'Jitter
                Return FunctionGenerator.Jitter(scale)
            Case 10
                'Wander
                Return FunctionGenerator.Wander(period, scale)
            Case 11
                'Spark
                Return FunctionGenerator.Spark(scale)
            Case Else
                Return 0
        End Select

    End Function
End Module
