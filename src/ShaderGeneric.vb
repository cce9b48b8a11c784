Imports SlimDX.Direct3D9
''' <summary>
''' Transparent generic shader: its first map, drawn through the plain effect.
''' </summary>
Public Class ShaderGeneric
    Implements IShader
    Private Base As Texture

    Public Sub New(ByVal tag As Tag)
        AddHandler tag.TagHasChanged, AddressOf Changed
        Changed(tag)
    End Sub

    ''' <summary>
    ''' Rereads the first row of "maps"; with no map, Base is Nothing.
    ''' </summary>
    Public Sub Changed(ByVal tag As Tag)
        Dim maps As Array = tag("maps")
        Dim hBase As Integer = If(maps.GetLength(0) > 0, CInt(maps.GetValue(0, tag.Xpe.FieldByName("maps")("map"))), -1)
        Base = If(hBase > -1, New Bitmap(magicMap.Library(hBase)).Texture(0, False), Nothing)
    End Sub

    Public Function BeginShader(ByVal tLightmap As Texture) As Integer Implements IShader.BeginShader
        shaderEffect.SetTexture("diffuse", Base)
        shaderEffect.Technique = "generic"
        Return shaderEffect.Begin(FX.DoNotSaveState)
    End Function

    Public Sub BeginPass(ByVal pass As Integer) Implements IShader.BeginPass
        shaderEffect.BeginPass(pass)
    End Sub

    Public Sub EndPass() Implements IShader.EndPass
        shaderEffect.EndPass()
    End Sub

    Public Sub EndShader() Implements IShader.EndShader
        shaderEffect.End()
    End Sub
End Class
