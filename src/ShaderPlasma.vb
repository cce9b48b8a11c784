''' <summary>
''' Implements IShader as a no-op: every pass and shader hook is empty, the lightmap texture is
''' ignored, and the class holds no fields for Dispose to release.
''' </summary>
Public Class ShaderPlasma : Implements IShader
    Public Sub BeginPass(pass As Integer) Implements IShader.BeginPass
    End Sub

    Public Sub EndPass() Implements IShader.EndPass
    End Sub

    ''' <summary>
    ''' Returns zero as the pass count.
    ''' </summary>
    Public Function BeginShader(tLightmap As SlimDX.Direct3D9.Texture) As Integer Implements IShader.BeginShader
        ' Never assigned, so it keeps the Integer default that Visual Basic supplies.
        Dim result As Integer

        Return result
    End Function

    Public Sub EndShader() Implements IShader.EndShader
    End Sub

    Public Sub Dispose()
    End Sub


End Class
