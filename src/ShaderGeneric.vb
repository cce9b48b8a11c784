Imports SlimDX.Direct3D9
Public Class ShaderGeneric
    Implements IShader

    Public Sub New(ByVal tag As Tag)
    End Sub

    Public Function BeginShader(ByVal tLightmap As Texture) As Integer Implements IShader.BeginShader
    End Function

    Public Sub BeginPass(ByVal pass As Integer) Implements IShader.BeginPass
    End Sub

    Public Sub EndPass() Implements IShader.EndPass
    End Sub

    Public Sub EndShader() Implements IShader.EndShader
    End Sub
End Class
