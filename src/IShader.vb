Imports SlimDX
Imports SlimDX.Direct3D9

Public Interface IShader
    ''' <summary>
    ''' Receives the lightmap texture and returns an Integer to the caller.
    ''' </summary>
    Function BeginShader(ByVal tLightmap As Texture) As Integer
    ''' <summary>
    ''' Takes a pass index; EndPass and EndShader close what these begin.
    ''' </summary>
    Sub BeginPass(ByVal pass As Integer)
    Sub EndPass()
    Sub EndShader()


    ''' <summary>
    ''' Nested enums, each stored as a Short.
    ''' </summary>
    Enum DefaultTextures As Short
        Additive
        Multiplicative
        SignedAdditive
        Vector
    End Enum

    Enum DetailFunctionEnum As Short
        Multiply2X
        Multiply
        Add2X
    End Enum

End Interface
