''' <summary>
''' Turns a model shader tag into Direct3D 9 effect settings for drawing. The constructor reads the
''' tag's fields and loads up to four textures, and Changed repeats that whenever the tag raises its
''' change event. A draw calls BeginShader to push camera, transform, fog and material values into
''' the shared effect and pick a technique from the detail mask. It then calls BeginPass and EndPass
''' once for each pass that BeginShader returns, and finishes with EndShader. Dispose unhooks the
''' change handler and frees only the textures this instance loaded.
''' </summary>
Public Class ShaderModel : Implements IShader
    Private Base, Multi, Detail As SlimDX.Direct3D9.Texture, Cube As SlimDX.Direct3D9.CubeTexture
    Private DetailMask As Int16, DetailFunction As Integer, DetailAfterReflection As Boolean, DetailScale, DetailVScale, uScale, vScale As Single
    Private parallelBrightness, perpendicularBrightness As Single, sILower() As Single, sIUpper() As Single
    Private AnimationFunction As Int16, AnimationPeriod As Single
    Private flags As Int16
    Private shaderTag As Magic.Core.Tag

    Public Sub New(sosoTag As Magic.Core.Tag)
        AddHandler sosoTag.TagHasChanged, AddressOf Changed
        shaderTag = sosoTag
        ' Map fields are library indices, and any negative index means the map is absent, so a
        ' shared default texture takes its place.
        Dim BaseMap As Integer = sosoTag("base map"), MultiMap As Integer = sosoTag("multipurpose map")
        Dim DetailMap As Integer = sosoTag("detail map"), EnviromentMap As Integer = sosoTag("reflection cube map")
        ' DetailAfterReflection is bit 0 of tag field 12; flags keeps the whole field so BeginPass
        ' can test its other bits.
        DetailMask = sosoTag("detail mask") : DetailAfterReflection = (sosoTag(12) And 1) <> 0 : DetailFunction = sosoTag("detail function")
        DetailScale = sosoTag("detail map scale") : DetailVScale = sosoTag("detail v-scale")
        uScale = sosoTag("map u-scale") : vScale = sosoTag("map v-scale")
        parallelBrightness = sosoTag("parallel brightness:[0,1]") : perpendicularBrightness = sosoTag("perpendicular brightness:[0,1]")
        sILower = sosoTag("animation color lower bound") : sIUpper = sosoTag("animation color upper bound")
        AnimationFunction = sosoTag("animation function") : AnimationPeriod = sosoTag("animation period:seconds")
        flags = sosoTag(12)
        ' For example, a base map index of 5 loads library entry 5 into a new texture owned by
        ' this shader, while -1 uses default2d(0), which ReleaseTextures never disposes.
        If BaseMap > -1 Then
            Base = New Bitmap(magicMap.Library(BaseMap)).Texture(0, False)
        Else
            Base = default2d(0)
        End If
        If MultiMap > -1 Then
            Multi = New Bitmap(magicMap.Library(MultiMap)).Texture(0, False)
        Else
            Multi = default2d(0)
        End If
        If DetailMap > -1 Then
            Detail = New Bitmap(magicMap.Library(DetailMap)).Texture(0, False)
        Else
            Detail = default2d(2)
        End If
        If EnviromentMap > -1 Then
            Cube = New Bitmap(magicMap.Library(EnviromentMap)).Cube(0, False, 0)
        Else
            Cube = defaultCube(2)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the constructor field for field, so a field added in one place must be added in the
    ''' other as well.
    ''' </summary>
    Public Sub Changed(sosoTag As Magic.Core.Tag)
        Dim BaseMap As Integer = sosoTag("base map"), MultiMap As Integer = sosoTag("multipurpose map")
        Dim DetailMap As Integer = sosoTag("detail map"), EnviromentMap As Integer = sosoTag("reflection cube map")
        DetailMask = sosoTag("detail mask") : DetailAfterReflection = (sosoTag(12) And 1) <> 0 : DetailFunction = sosoTag("detail function")
        DetailScale = sosoTag("detail map scale") : DetailVScale = sosoTag("detail v-scale")
        uScale = sosoTag("map u-scale") : vScale = sosoTag("map v-scale")
        parallelBrightness = sosoTag("parallel brightness:[0,1]") : perpendicularBrightness = sosoTag("perpendicular brightness:[0,1]")
        sILower = sosoTag("animation color lower bound") : sIUpper = sosoTag("animation color upper bound")
        AnimationFunction = sosoTag("animation function") : AnimationPeriod = sosoTag("animation period:seconds")
        flags = sosoTag(12)
        ' Frees the previous textures before the new ones replace the fields, since after that the
        ' old references would be lost and could not be disposed.
        ReleaseTextures()
        If BaseMap > -1 Then
            Base = New Bitmap(magicMap.Library(BaseMap)).Texture(0, False)
        Else
            Base = default2d(0)
        End If
        If MultiMap > -1 Then
            Multi = New Bitmap(magicMap.Library(MultiMap)).Texture(0, False)
        Else
            Multi = default2d(0)
        End If
        If DetailMap > -1 Then
            Detail = New Bitmap(magicMap.Library(DetailMap)).Texture(0, False)
        Else
            Detail = default2d(2)
        End If
        If EnviromentMap > -1 Then
            Cube = New Bitmap(magicMap.Library(EnviromentMap)).Cube(0, False, 0)
        Else
            Cube = defaultCube(2)
        End If
    End Sub

    Public Sub BeginPass(pass As Integer) Implements IShader.BeginPass
        ' Render states are set only before the first pass, and later passes keep whatever pass 0
        ' and the effect left.
        If pass = 0 Then
            xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.AlphaBlendEnable, False)
            ' With bit 4 set, alpha testing is off and the blend multiplies the destination by the
            ' source colour. Otherwise it is a cut-out that keeps pixels with alpha of at least
            ' 127 and uses ordinary source-alpha blending. Because AlphaBlendEnable is false here,
            ' these blend factors only matter if the effect pass turns blending on.
            If flags And 4 Then
                xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.AlphaTestEnable, False)
                xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.SourceBlend, SlimDX.Direct3D9.Blend.DestinationColor)
                xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.DestinationBlend, SlimDX.Direct3D9.Blend.Zero)
            Else
                xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.AlphaTestEnable, True)
                xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.AlphaRef, 127)
                xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.AlphaFunc, SlimDX.Direct3D9.Compare.GreaterEqual)
                xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.SourceBlend, SlimDX.Direct3D9.Blend.SourceAlpha)
                xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.DestinationBlend, SlimDX.Direct3D9.Blend.InverseSourceAlpha)
            End If
            xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.CullMode, IIf(flags And 0, SlimDX.Direct3D9.Cull.Counterclockwise, SlimDX.Direct3D9.Cull.None))
        End If
        sosoEffect.BeginPass(pass)
    End Sub

    Public Sub EndPass() Implements IShader.EndPass
        sosoEffect.EndPass()
    End Sub

    Public Sub Dispose()
        ' The delegate must match the one given to AddHandler, so the tag stops calling Changed
        ' after the textures are gone.
        RemoveHandler shaderTag.TagHasChanged, AddressOf Changed
        ReleaseTextures()
    End Sub

    ''' <summary>
    ''' Disposes the loaded textures, but not the shared defaults that stand in for missing maps.
    ''' </summary>
    Private Sub ReleaseTextures()
        Release(Base, default2d(0))
        Release(Multi, default2d(0))
        Release(Detail, default2d(2))
        Release(Cube, defaultCube(2))
    End Sub

    Private Sub Release(tex As SlimDX.Direct3D9.BaseTexture, fallback As SlimDX.Direct3D9.BaseTexture)
        ' Skips a missing texture, the shared fallback and anything already disposed, so a second
        ' Dispose or a Dispose after Changed disposes nothing twice.
        If tex IsNot Nothing AndAlso tex IsNot fallback AndAlso tex.Disposed = False Then tex.Dispose()
    End Sub

    Public Function BeginShader(tLightmap As SlimDX.Direct3D9.Texture) As Integer Implements IShader.BeginShader
        ' w is 1 so the camera position is treated as a point, not a direction.
        sosoEffect.SetValue("cameraPosition", New SlimDX.Vector4(Camera.Position.X, Camera.Position.Y, Camera.Position.Z, 1))
        sosoEffect.SetValue("world", xDevice.GetTransform(SlimDX.Direct3D9.TransformState.World))
        ' Row-vector order: world, then view, then projection, matching the device's own transform
        ' convention.
        sosoEffect.SetValue("worldViewProjection", xDevice.GetTransform(SlimDX.Direct3D9.TransformState.World) * xDevice.GetTransform(SlimDX.Direct3D9.TransformState.View) * xDevice.GetTransform(SlimDX.Direct3D9.TransformState.Projection))
        sosoEffect.SetValue("selfIlluminationValue", Animate(AnimationFunction, AnimationPeriod, Nothing))
        ' Fog parameters are read back from the device, so the effect follows whatever fog state
        ' the caller set on the device.
        sosoEffect.SetValue("fogStart", xDevice.GetRenderState(SlimDX.Direct3D9.RenderState.FogStart))
        sosoEffect.SetValue("fogEnd", xDevice.GetRenderState(SlimDX.Direct3D9.RenderState.FogEnd))
        sosoEffect.SetValue("fogDensity", xDevice.GetRenderState(SlimDX.Direct3D9.RenderState.FogDensity))
        sosoEffect.SetValue("ambientColor", New SlimDX.Color4(System.Drawing.Color.White))
        sosoEffect.SetValue("changeColor", New SlimDX.Color4(1, 1, 1, 1))
        sosoEffect.SetValue("detailScale", DetailScale)
        sosoEffect.SetValue("detailVScale", DetailVScale)
        sosoEffect.SetValue("uScale", uScale)
        sosoEffect.SetValue("vScale", vScale)
        sosoEffect.SetValue("detailAfterReflection", DetailAfterReflection)
        sosoEffect.SetValue("detailFunction", DetailFunction)
        sosoEffect.SetValue("parallelBrightness", parallelBrightness)
        sosoEffect.SetValue("perpendicularBrightness", perpendicularBrightness)
        ' Color4 takes alpha first, so alpha is 1 and the three tag values become red, green and
        ' blue. Both bound arrays must hold at least three elements.
        sosoEffect.SetValue("selfIlluminationLower", New SlimDX.Color4(1, sILower(0), sILower(1), sILower(2)))
        sosoEffect.SetValue("selfIlluminationUpper", New SlimDX.Color4(1, sIUpper(0), sIUpper(1), sIUpper(2)))
        sosoEffect.SetTexture("BaseMap", Base)
        sosoEffect.SetTexture("EnvironmentMap", Cube)
        sosoEffect.SetTexture("DetailMap", Detail)
        sosoEffect.SetTexture("MultipurposeMap", Multi)
        ' Only values 0 to 8 choose a technique. Any other mask leaves the effect on the technique
        ' it already had, which may have been set by the last shader to use it.
        Select Case DetailMask
            Case 0
                sosoEffect.Technique = "ModelNoDetailMask"
            Case 1
                sosoEffect.Technique = "ModelIReflectionDetailMask"
            Case 2
                sosoEffect.Technique = "ModelReflectionDetailMask"
            Case 3
                sosoEffect.Technique = "ModelIIllumDetailMask"
            Case 4
                sosoEffect.Technique = "ModelIllumDetailMask"
            Case 5
                sosoEffect.Technique = "ModelIChangeColorDetailMask"
            Case 6
                sosoEffect.Technique = "ModelChangeColorDetailMask"
            Case 7
                sosoEffect.Technique = "ModelIAuxiliaryDetailMask"
            Case 8
                sosoEffect.Technique = "ModelAuxiliaryDetailMask"
        End Select
        ' DoNotSaveState stops the effect from restoring device state at End. The returned pass
        ' count is how many BeginPass and EndPass pairs the caller runs.
        Return sosoEffect.Begin(SlimDX.Direct3D9.FX.DoNotSaveState)
    End Function

    Public Sub EndShader() Implements IShader.EndShader
        sosoEffect.End()
        ' Because the effect restores nothing, alpha testing and the blend factors are set back to
        ' fixed values here so the next draw does not inherit this model's settings.
        xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.AlphaTestEnable, False)
        xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.SourceBlend, SlimDX.Direct3D9.Blend.DestinationColor)
        xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.DestinationBlend, SlimDX.Direct3D9.Blend.Zero)
    End Sub

End Class
