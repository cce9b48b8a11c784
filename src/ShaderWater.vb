' Reads a water shader tag into fields and feeds them to the shared swatEffect at draw time. The
' constructor and Changed, which is hooked to TagHasChanged, do the same read: flags,
' brightnesses, tint colours, base and reflection bitmaps from the open magicMap's library or
' default textures, and up to four ripple blocks. Drawing goes BeginShader to upload parameters
' and start the effect, then BeginPass and EndPass for each pass, then EndShader. Because xDevice
' and swatEffect are shared, every value has to be set again on each BeginShader.
Imports Magic.Core
Imports SlimDX
Imports SlimDX.Direct3D9

Public Class ShaderWater
    Implements IShader
    Dim BaseMap As Texture
    Dim EnvironmentMap As CubeTexture
    ''' <summary>
    ''' Offset uses only X and Y from the tag's two-component value; Z and W stay zero.
    ''' </summary>
    Structure RippleBlock
        Dim Factor As Single
        Dim Repeat As Single
        Dim Angle As Single
        Dim Velocity As Single
        Dim Offset As Vector4
        Dim RippleMap As Texture
    End Structure
    ''' <summary>
    ''' Four slots, indices 0 to 3; slots at or past RippleCount stay default, with zero values and
    ''' no RippleMap.
    ''' </summary>
    Dim Ripples(3) As RippleBlock
    Dim AlphaModulates As Boolean
    Dim ColorModulates As Boolean
    Dim PerpendicularBrightness As Single
    Dim ParallelBrightness As Single
    Dim PerpendicularColor As Color4
    Dim ParallelColor As Color4
    Dim RippleCount As Integer
    Dim RippleScale As Single
    Dim RippleAngle As Single
    Dim RippleVelocity As Single

    ''' <summary>
    ''' Bit 0 turns into AlphaModulates and bit 1 into ColorModulates; other bits are not read.
    ''' </summary>
    Dim Flags As Short

    Public Sub New(sglaTag As Tag)
        ' Subscribing here makes later tag edits rerun Changed, so the fields follow the tag.
        AddHandler sglaTag.TagHasChanged, AddressOf Changed
        Dim BaseBitmap As Integer = sglaTag("base map")
        Dim ReflectionMap As Integer = sglaTag("reflection map:[0,1]")
        Dim RippleMap As Integer = sglaTag("ripple maps")

        ' Example: Flags = 3 sets both booleans, while Flags = 2 sets only ColorModulates.
        Flags = sglaTag(12)
        AlphaModulates = (Flags And 1 << 0) <> 0
        ColorModulates = (Flags And 1 << 1) <> 0

        PerpendicularBrightness = sglaTag("view perpendicular brightness:[0,1]")
        ParallelBrightness = sglaTag("view parallel brightness:[0,1]")

        ' Color4 takes alpha first, so alpha is fixed at 1 and the tag's three components become
        ' red, green and blue.
        PerpendicularColor = New SlimDX.Color4(1, sglaTag("view perpendicular tint color")(0), sglaTag("view perpendicular tint color")(1), sglaTag("view perpendicular tint color")(2))
        ParallelColor = New SlimDX.Color4(1, sglaTag("view parallel tint color")(0), sglaTag("view parallel tint color")(1), sglaTag("view parallel tint color")(2))

        ' An index of -1 means the tag names no bitmap, so a default texture is used in its place.
        If BaseBitmap > -1 Then BaseMap = New Bitmap(magicMap.Library.Item(BaseBitmap)).Texture(0, False) Else BaseMap = default2d(0)
        If ReflectionMap > -1 Then EnvironmentMap = New Bitmap(magicMap.Library.Item(ReflectionMap)).Cube(0, False, 0) Else EnvironmentMap = defaultCube(2)

        ' The loop always fills exactly four slots, so ripple rows past the fourth are never read.
        RippleCount = sglaTag("ripples").GetLength(0)
        RippleAngle = sglaTag("ripple animation angle:[0,360]")
        RippleVelocity = sglaTag("ripple animation velocity")
        RippleScale = sglaTag("ripple scale")
        For x = 0 To 3
            If x >= RippleCount Then
                Ripples(x) = New RippleBlock
            Else
                Ripples(x) = New RippleBlock
                Ripples(x).Angle = sglaTag("ripples").GetValue(x, 4)
                Ripples(x).Factor = sglaTag("ripples").GetValue(x, 2)
                Ripples(x).Offset = New Vector4(sglaTag("ripples").GetValue(x, 6)(0), sglaTag("ripples").GetValue(x, 6)(1), 0, 0)
                Ripples(x).Repeat = sglaTag("ripples").GetValue(x, 7)
                Ripples(x).Velocity = sglaTag("ripples").GetValue(x, 5)
                ' Every ripple takes its texture from the same ripple bitmap tag, picking the
                ' bitmap index stored in column 8 of its own row.
                If RippleMap > -1 Then Ripples(x).RippleMap = New Bitmap(magicMap.Library.Item(RippleMap)).Texture(CInt(sglaTag("ripples").GetValue(x, 8)), False) Else Ripples(x).RippleMap = default2d(3)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Repeats the constructor's reads step by step; a change to one has to be made to the other as
    ''' well.
    ''' </summary>
    Public Sub Changed(sglaTag As Tag)
        Dim BaseBitmap As Integer = sglaTag("base map")
        Dim ReflectionMap As Integer = sglaTag("reflection map:[0,1]")
        Dim RippleMap As Integer = sglaTag("ripple maps")

        Flags = sglaTag(12)
        AlphaModulates = (Flags And 1 << 0) <> 0
        ColorModulates = (Flags And 1 << 1) <> 0

        PerpendicularBrightness = sglaTag("view perpendicular brightness:[0,1]")
        ParallelBrightness = sglaTag("view parallel brightness:[0,1]")

        PerpendicularColor = New SlimDX.Color4(1, sglaTag("view perpendicular tint color")(0), sglaTag("view perpendicular tint color")(1), sglaTag("view perpendicular tint color")(2))
        ParallelColor = New SlimDX.Color4(1, sglaTag("view parallel tint color")(0), sglaTag("view parallel tint color")(1), sglaTag("view parallel tint color")(2))

        If BaseBitmap > -1 Then BaseMap = New Bitmap(magicMap.Library.Item(BaseBitmap)).Texture(0, False) Else BaseMap = default2d(0)
        If ReflectionMap > -1 Then EnvironmentMap = New Bitmap(magicMap.Library.Item(ReflectionMap)).Cube(0, False, 0) Else EnvironmentMap = defaultCube(2)

        RippleCount = sglaTag("ripples").GetLength(0)
        RippleAngle = sglaTag("ripple animation angle:[0,360]")
        RippleVelocity = sglaTag("ripple animation velocity")
        RippleScale = sglaTag("ripple scale")

        For x = 0 To 3
            If x >= RippleCount Then
                Ripples(x) = New RippleBlock
            Else
                Ripples(x) = New RippleBlock
                Ripples(x).Angle = sglaTag("ripples").GetValue(x, 4)
                Ripples(x).Factor = sglaTag("ripples").GetValue(x, 2)
                Ripples(x).Offset = New Vector4(sglaTag("ripples").GetValue(x, 6)(0), sglaTag("ripples").GetValue(x, 6)(1), 0, 0)
                Ripples(x).Repeat = sglaTag("ripples").GetValue(x, 7)
                Ripples(x).Velocity = sglaTag("ripples").GetValue(x, 5)
                If RippleMap > -1 Then Ripples(x).RippleMap = New Bitmap(magicMap.Library.Item(RippleMap)).Texture(CInt(sglaTag("ripples").GetValue(x, 8)), False) Else Ripples(x).RippleMap = default2d(3)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Render states are set only for pass 0: additive blending of source times source colour with
    ''' the destination, no alpha test, and no culling so both faces of the surface draw. Later
    ''' passes keep that state.
    ''' </summary>
    Public Sub BeginPass(pass As Integer) Implements IShader.BeginPass
        If pass = 0 Then
            xDevice.SetRenderState(RenderState.AlphaBlendEnable, True)
            xDevice.SetRenderState(RenderState.AlphaTestEnable, False)
            xDevice.SetRenderState(RenderState.SourceBlend, Blend.SourceColor)
            xDevice.SetRenderState(RenderState.DestinationBlend, Blend.One)
            xDevice.SetRenderState(RenderState.BlendOperation, SlimDX.Direct3D9.BlendOperation.Add)
            xDevice.SetRenderState(RenderState.CullMode, SlimDX.Direct3D9.Cull.None)
        End If
        swatEffect.BeginPass(pass)
    End Sub

    Public Sub EndPass() Implements IShader.EndPass
        swatEffect.EndPass()
    End Sub

    ''' <summary>
    ''' World and world-view-projection are read from the device's current transforms, so those must
    ''' be set before this call. The product is multiplied world, then view, then projection.
    ''' </summary>
    Public Function BeginShader(tLightmap As Texture) As Integer Implements IShader.BeginShader
        swatEffect.SetValue("cameraPosition", New SlimDX.Vector4(Camera.Position.X, Camera.Position.Y, Camera.Position.Z, 1))
        With swatEffect
            .SetValue("world", xDevice.GetTransform(TransformState.World))
            .SetValue("worldViewProjection", xDevice.GetTransform(TransformState.World) * xDevice.GetTransform(TransformState.View) * xDevice.GetTransform(TransformState.Projection))

            .SetTexture("BaseMap", BaseMap)
            .SetTexture("EnvironmentMap", EnvironmentMap)

            .SetValue("alphaModulatesReflection", AlphaModulates)
            .SetValue("colorModulatesBackground", ColorModulates)

            .SetValue("rippleCount", RippleCount)
            .SetValue("rippleScale", RippleScale)

            .SetValue("rippleAngle", RippleAngle)

            .SetValue("perpendicularBrightness", PerpendicularBrightness)
            .SetValue("parallelBrightness", ParallelBrightness)

            .SetValue("perpendicularColor", PerpendicularColor)
            .SetValue("parallelColor", ParallelColor)
            For x = 0 To 3
                ' Unused slots still get a default texture, so no sampler keeps a ripple map bound
                ' by an earlier draw through the shared effect.
                If x >= RippleCount Then
                    .SetTexture("RippleMap" & x.ToString, default2d(3))
                Else
                    .SetValue("angle" & x.ToString, Ripples(x).Angle)
                    .SetValue("factor" & x.ToString, Ripples(x).Factor)
                    .SetValue("repeat" & x.ToString, Ripples(x).Repeat)
                    .SetValue("offset" & x.ToString, Ripples(x).Offset)
                    .SetTexture("RippleMap" & x.ToString, Ripples(x).RippleMap)


                    ' The global velocity scales each ripple's own velocity; a zero product falls
                    ' back to the ripple's velocity alone. Example: RippleVelocity 0 and ripple
                    ' velocity 0.5 give c = 0.5, so Animate receives 2.
                    Dim c As Single = RippleVelocity * Ripples(x).Velocity
                    If c = 0 Then c = Ripples(x).Velocity

                    .SetValue("animation" & x.ToString, Animate(6, 1 / c, 1))
                End If
            Next
            ' When no lightmap is supplied, default2d(1) stands in for it.
            If tLightmap Is Nothing Then .SetTexture("LightMap", default2d(1)) Else .SetTexture("LightMap", tLightmap)
            .Technique = "Water"
        End With


        ' Returns the effect's pass count for the caller's pass loop; DoNotSaveState means the
        ' effect does not restore device state afterwards.
        Return swatEffect.Begin(FX.DoNotSaveState)
    End Function

    ''' <summary>
    ''' Closes the Begin opened in BeginShader, so the two calls must come in pairs.
    ''' </summary>
    Public Sub EndShader() Implements IShader.EndShader
        swatEffect.End()
    End Sub

End Class
