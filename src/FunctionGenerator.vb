''' <summary>
''' Animation values for shaders, from the time now: periodic functions run through one cycle per
''' period (in seconds; 0 counts as 1), and every value is multiplied by scale.
''' </summary>
Public Module FunctionGenerator
    Private ReadOnly Rand As New Random

    ''' <summary>
    ''' How far through its current cycle the time now is, from 0 to 1.
    ''' </summary>
    Private Function Phase(ByVal period As Single) As Double
        If period <= 0 Then period = 1
        Return (Now.TimeOfDay.TotalSeconds Mod period) / period
    End Function

    Public Function One() As Single
        Return 1
    End Function
    Public Function Zero() As Single
        Return 0
    End Function
    Public Function Cosine(ByVal period As Single, ByVal scale As Single) As Single
        Return scale * (1 + Math.Cos(2 * Math.PI * Phase(period))) / 2
    End Function
    Public Function Triangle(ByVal period As Single, ByVal scale As Single) As Single
        Return scale * (1 - Math.Abs(2 * Phase(period) - 1))
    End Function
    Public Function Slide(ByVal period As Single, ByVal scale As Single) As Single
        Return scale * Phase(period)
    End Function
    Public Function Noise(ByVal scale As Single) As Single
        Return scale * Rand.NextDouble()
    End Function
    ''' <summary>
    ''' Small random shakes about the middle, 0.4 to 0.6 of scale.
    ''' </summary>
    Public Function Jitter(ByVal scale As Single) As Single
        Return scale * (0.4 + 0.2 * Rand.NextDouble())
    End Function
    ''' <summary>
    ''' A smooth drift: two sines whose cycles never line up, so it does not repeat each period.
    ''' </summary>
    Public Function Wander(ByVal period As Single, ByVal scale As Single) As Single
        If period <= 0 Then period = 1
        Dim t As Double = 2 * Math.PI * Now.TimeOfDay.TotalSeconds / period
        Return scale * (0.5 + 0.25 * (Math.Sin(t) + Math.Sin(t * 1.618)))
    End Function
    ''' <summary>
    ''' Mostly 0, with a full-scale spark about one call in twenty.
    ''' </summary>
    Public Function Spark(ByVal scale As Single) As Single
        Return If(Rand.NextDouble() < 0.05, scale, 0)
    End Function
End Module
