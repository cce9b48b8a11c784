Public Class ShaderMeter
    Implements IShader

    Private Base As SlimDX.Direct3D9.Texture
    Private flags As Short

    ''' <summary>
    ''' Subscribes to TagHasChanged so that Changed reloads the texture and flags whenever the tag
    ''' changes; here Base stays Nothing when map is below zero.
    ''' </summary>
    Public Sub New(sglaTag As Magic.Core.Tag)
    
        AddHandler sglaTag.TagHasChanged, AddressOf Changed

        Dim hBase As Object = sglaTag("map")
        flags = sglaTag(12)
        If hBase > -1 Then
            Base = New Bitmap(magicMap.Library(hBase)).Texture(0, False)
        End If
    End Sub

    Public Sub Changed(sglaTag As Magic.Core.Tag)
        Dim hBase As Object = sglaTag("map")
        flags = sglaTag(12)
        ' On -1, Base is cleared so no base texture is drawn.
        If hBase > -1 Then
            Base = New Bitmap(magicMap.Library(hBase)).Texture(0, False)
        Else
            Base = Nothing
        End If
    End Sub

    Public Sub BeginPass(pass As Integer) Implements IShader.BeginPass
        shaderEffect.BeginPass(pass)
    End Sub

    Public Sub EndPass() Implements IShader.EndPass
        shaderEffect.EndPass()
    End Sub

    Public Function BeginShader(tLightmap As SlimDX.Direct3D9.Texture) As Integer Implements IShader.BeginShader
        ' The texture and technique must be set before Begin, which returns the number of passes
        ' that the caller then runs through BeginPass and EndPass.
        shaderEffect.SetTexture("diffuse", Base)

        shaderEffect.Technique = "meter"

        Return shaderEffect.Begin(SlimDX.Direct3D9.FX.DoNotSaveState)
    End Function

    Public Sub EndShader() Implements IShader.EndShader
        ' Closes the effect opened by BeginShader, so it is called after the last EndPass.
        shaderEffect.[End]()
    End Sub

End Class
