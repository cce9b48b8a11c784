Imports SlimDX.Direct3D9
''' <summary>
''' Transparent glass shader: diffuse, bump and reflection maps through the glass effect, with the
''' defaults standing in for maps the tag leaves out.
''' </summary>
Public Class ShaderGlass
    Implements IShader
    Private Diffuse, Bump As Texture
    Private Reflection As CubeTexture

    ''' <summary>
    ''' Subscribes to TagHasChanged and then calls Changed once, so the textures exist before the
    ''' first draw and the same Changed rebuilds them after each edit of the tag.
    ''' </summary>
    Public Sub New(ByVal tag As Tag)
        AddHandler tag.TagHasChanged, AddressOf Changed
        Changed(tag)
    End Sub

    Public Sub Changed(ByVal tag As Tag)
        ' Each cell holds a library index of a bitmap tag, and -1 means that the tag names no
        ' bitmap for that slot.
        Dim hDiffuse As Integer = tag("diffuse map"), hBump As Integer = tag("bump map"), hReflection As Integer = tag("reflection map")
        ' The fallbacks come from the Textures neutrals: default2d(1) is opaque white,
        ' default2d(3) is the flat normal 80 80 FF, and defaultCube(2) is mid grey.
        Diffuse = If(hDiffuse > -1, New Bitmap(magicMap.Library(hDiffuse)).Texture(0, False), default2d(1))
        Bump = If(hBump > -1, New Bitmap(magicMap.Library(hBump)).Texture(0, False), default2d(3))
        Reflection = If(hReflection > -1, New Bitmap(magicMap.Library(hReflection)).Cube(0, False, 0), defaultCube(2))
    End Sub

    Public Function BeginShader(ByVal tLightmap As Texture) As Integer Implements IShader.BeginShader
        ' The product is taken from the device's transforms each time BeginShader runs, so the
        ' world transform must be set before this call, as bsp.Render does with Identity.
        sglaEffect.SetValue("worldViewProjection", xDevice.GetTransform(TransformState.World) * xDevice.GetTransform(TransformState.View) * xDevice.GetTransform(TransformState.Projection))
        sglaEffect.SetTexture("DiffuseMap", Diffuse)
        sglaEffect.SetTexture("BumpMap", Bump)
        sglaEffect.SetTexture("EnvironmentMap", Reflection)
        ' The return value is the pass count that the caller loops over with BeginPass and
        ' EndPass.
        Return sglaEffect.Begin(FX.DoNotSaveState)
    End Function

    Public Sub BeginPass(ByVal pass As Integer) Implements IShader.BeginPass
        sglaEffect.BeginPass(pass)
    End Sub

    Public Sub EndPass() Implements IShader.EndPass
        sglaEffect.EndPass()
    End Sub

    Public Sub EndShader() Implements IShader.EndShader
        sglaEffect.End()
    End Sub
End Class
