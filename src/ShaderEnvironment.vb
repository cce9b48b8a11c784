' Turns an environment shader tag into Direct3D 9 render settings. It reads texture references,
' scales, colors, brightness and animation settings from a Magic.Core.Tag, loads the referenced
' bitmaps as textures, and picks one named technique from senvEffect, an effect object that is not
' held by this class. The constructor and Changed run the same load-and-select steps; Changed runs
' them again whenever the tag raises TagHasChanged. SetDetail fills any detail slot the tag leaves
' empty with a default texture chosen by the selected blend functions. Drawing follows the IShader
' order: BeginShader uploads every stored value and starts the effect, then BeginPass and EndPass
' wrap each pass it returns, and EndShader closes the effect.
Imports SlimDX
Imports SlimDX.Direct3D9

Public Class ShaderEnvironment
    Implements IShader

    ''' <summary>
    ''' The values match the cases tested on the Type field: 0 selects the Normal techniques, and 1
    ''' or 2 select the Blended ones.
    ''' </summary>
    Public Enum ShaderType As Short
        Normal = 0
        Blended = 1
        BlendedSpecular = 2
    End Enum

    'Parameters
    Dim Technique As EffectHandle, BaseMap As Texture, PrimaryDetail As Texture, SecondaryDetail As Texture, MicroDetail As Texture, _
        BumpMap As Texture, EnvironmentMap As CubeTexture, GlowMap As Texture, PrimaryScale As Single, SecondaryScale As Single, _
        MicroScale As Single, BumpScale As Single, GlowScale As Single, DetailFunction As IShader.DetailFunctionEnum, MicroFunction As _
        IShader.DetailFunctionEnum, UAnimationFunction As Short, UAnimationPeriod As Single, UAnimationPhase As Single, VAnimationFunction _
        As Short, VAnimationPeriod As Single, VAnimationPhase As Single, PrimaryAnimationFunction As Short, PrimaryAnimationPeriod As _
        Single, PrimaryAnimationPhase As Single, SecondaryAnimationFunction As Short, SecondaryAnimationPeriod As Single, _
        SecondaryAnimationPhase As Single, PlasmaAnimationFunction As Short, PlasmaAnimationPeriod As Single, PlasmaAnimationPhase _
        As Single, PerpendicularBrightness As Single, ParallelBrightness As Single
    ''' <summary>
    ''' Only bit 0 of Flags is tested, and it turns on alpha testing in BeginPass. Type picks the
    ''' Normal or Blended technique family when no environment reflection is drawn. Type2 picks the
    ''' bumped or flat environment family when it is.
    ''' </summary>
    Dim PrimaryColor As Color4, SecondaryColor As Color4, PlasmaColor As Color4, Flags As Short, Type As Short, Type2 As Short

    ''' <summary>
    ''' Loads every texture and value from the tag, then chooses the technique. Once construction
    ''' ends, Technique may still be Nothing if the tag holds a type or function value that no case
    ''' below handles.
    ''' </summary>
    Public Sub New(ByVal senvTag As Magic.Core.Tag)
        ' Subscribing first means any later edit to the tag reruns the whole load through Changed.
        ' The tag's event also keeps a reference to this instance.
        AddHandler senvTag.TagHasChanged, AddressOf Changed
        ' Each of these is a library index into magicMap.Library. The tests below treat -1 or less
        ' as "no bitmap assigned".
        Dim iBaseMap = senvTag("base map"), iPrimaryDetail = senvTag("primary detail map"), iSecondaryDetail = senvTag("secondary detail map"), _
            iMicroDetail = senvTag("micro detail map"), iEnvironmentMap = senvTag("reflection cube map"), iBumpMap = senvTag("bump map"), iGlowMap = _
            senvTag("map")
        ' The tag is read here by numeric index instead of by field name. The raw Short values are
        ' stored as they are and are only compared against literal cases later.
        Flags = senvTag(12)
        Type = senvTag(14)
        Type2 = senvTag(92)
        ' Base, bump and glow maps always end up with a texture, either from the tag or from the
        ' default2d table. That keeps BeginShader from binding Nothing to those samplers.
        If iBaseMap > -1 Then BaseMap = New Bitmap(magicMap.Library(iBaseMap)).Texture(0, False) Else BaseMap = default2d(0)
        ' There is no fallback here, so a tag without a cube map leaves EnvironmentMap as Nothing.
        ' That forces the non-environment branch of the technique choice below.
        If iEnvironmentMap > -1 Then EnvironmentMap = New Bitmap(magicMap.Library(iEnvironmentMap)).Cube(0, False, 0)
        If iBumpMap > -1 Then BumpMap = New Bitmap(magicMap.Library(iBumpMap)).Texture(0, False) Else BumpMap = default2d(3)
        If iGlowMap > -1 Then GlowMap = New Bitmap(magicMap.Library(iGlowMap)).Texture(0, False) Else GlowMap = default2d(0)
        ' Missing detail maps stay Nothing at this point on purpose. SetDetail fills them later
        ' with a default that depends on the blend function chosen.
        If iPrimaryDetail > -1 Then PrimaryDetail = New Bitmap(magicMap.Library(iPrimaryDetail)).Texture(0, False)
        If iSecondaryDetail > -1 Then SecondaryDetail = New Bitmap(magicMap.Library(iSecondaryDetail)).Texture(0, False)
        If iMicroDetail > -1 Then MicroDetail = New Bitmap(magicMap.Library(iMicroDetail)).Texture(0, False)
        ' Scales and brightness values are copied as they are, with no clamping. The bracketed
        ' range in the brightness field names is not enforced here.
        PrimaryScale = senvTag("primary detail map scale")
        SecondaryScale = senvTag("secondary detail map scale")
        MicroScale = senvTag("micro detail map scale")
        GlowScale = senvTag("map scale")
        BumpScale = senvTag("bump map scale")
        PerpendicularBrightness = senvTag("perpendicular brightness:[0,1]")
        ParallelBrightness = senvTag("parallel brightness:[0,1]")
        ' The SlimDX Color4 constructor takes alpha first, so each color is made opaque. The tag's
        ' three components become red, green and blue in that order.
        PrimaryColor = New Color4(1, senvTag("primary on color")(0), senvTag("primary on color")(1), senvTag("primary on color")(2))
        SecondaryColor = New Color4(1, senvTag("secondary on color")(0), senvTag("secondary on color")(1), senvTag("secondary on color")(2))
        PlasmaColor = New Color4(1, senvTag("plasma on color")(0), senvTag("plasma on color")(1), senvTag("plasma on color")(2))
        PrimaryAnimationFunction = senvTag("primary animation function")
        PrimaryAnimationPeriod = senvTag("primary animation period:seconds")
        PrimaryAnimationPhase = senvTag("primary animation phase:seconds")
        SecondaryAnimationFunction = senvTag("secondary animation function")
        SecondaryAnimationPeriod = senvTag("secondary animation period:seconds")
        SecondaryAnimationPhase = senvTag("secondary animation phase:seconds")
        PlasmaAnimationFunction = senvTag("plasma animation function")
        PlasmaAnimationPeriod = senvTag("plasma animation period:seconds")
        PlasmaAnimationPhase = senvTag("plasma animation phase:seconds")
        ' These two values pick both the technique's name and the default detail textures. The
        ' name suffix takes one letter group per function: DM for Multiply2X, M for Multiply and A
        ' for Add2X.
        DetailFunction = senvTag("detail map function")
        MicroFunction = senvTag("micro detail map function")

        ' AndAlso binds tighter than OrElse, so this reads as "no cube map, or both brightness
        ' values are zero". For example, a cube map with parallel 0 and perpendicular 0.5 goes to
        ' the environment branch at the Else.
        If EnvironmentMap Is Nothing OrElse ParallelBrightness = 0 AndAlso PerpendicularBrightness = 0 Then
        ' Any Type other than 0, 1 or 2 matches no case here. Technique and SetDetail are then
        ' left untouched.
        Select Case Type
                Case 0 'normal type
                    ' The outer select picks the first letter group of the technique name from
                    ' DetailFunction. The inner select picks the second group from MicroFunction.
                    Select Case DetailFunction
                        Case IShader.DetailFunctionEnum.Multiply2X
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    ' The SetDetail arguments follow a fixed rule: a function of
                                    ' Multiply gives default index 1, and Multiply2X or Add2X give
                                    ' index 2. For example, Multiply with Add2X gives
                                    ' "NormalMADetailBlend" and SetDetail(1, 2).
                                    Technique = senvEffect.GetTechnique("NormalDMDMDetailBlend")
                                    SetDetail(2, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("NormalDMMDetailBlend")
                                    SetDetail(2, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("NormalDMADetailBlend")
                                    SetDetail(2, 2)
                            End Select
                        Case IShader.DetailFunctionEnum.Multiply
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("NormalMDMDetailBlend")
                                    SetDetail(1, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("NormalMMDetailBlend")
                                    SetDetail(1, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("NormalMADetailBlend")
                                    SetDetail(1, 2)
                            End Select
                        Case IShader.DetailFunctionEnum.Add2X
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("NormalADMDetailBlend")
                                    SetDetail(2, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("NormalAMDetailBlend")
                                    SetDetail(2, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("NormalAADetailBlend")
                                    SetDetail(2, 2)
                            End Select
                    End Select
                ' Types 1 and 2 share one technique family. The nesting and default indices are
                ' the same as in the Normal case above.
                Case 1, 2 'blended shaders
                    Select Case DetailFunction
                        Case IShader.DetailFunctionEnum.Multiply2X
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("BlendedDMDMDetailBlend")
                                    SetDetail(2, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("BlendedDMMDetailBlend")
                                    SetDetail(2, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("BlendedDMADetailBlend")
                                    SetDetail(2, 2)
                            End Select
                        Case IShader.DetailFunctionEnum.Multiply
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("BlendedMDMDetailBlend")
                                    SetDetail(1, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("BlendedMMDetailBlend")
                                    SetDetail(1, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("BlendedMADetailBlend")
                                    SetDetail(1, 2)
                            End Select
                        Case IShader.DetailFunctionEnum.Add2X
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("BlendedADMDetailBlend")
                                    SetDetail(2, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("BlendedAMDetailBlend")
                                    SetDetail(2, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("BlendedAADetailBlend")
                                    SetDetail(2, 2)
                            End Select
                    End Select
            End Select
        Else
            ' In the environment branch, DetailFunction does not affect the technique. The primary
            ' and secondary defaults are always index 2, and only MicroFunction chooses the suffix
            ' and the micro default. Any Type2 other than 0 or 1 selects nothing.
            Select Case Type2
                Case 0
                    Select Case MicroFunction
                        Case IShader.DetailFunctionEnum.Multiply2X
                            ' Type2 0 uses the Bumped techniques and Type2 1 uses the Flat ones.
                            ' The suffix letters mean the same as in the detail-blend names.
                            Technique = senvEffect.GetTechnique("BumpedEnvironmentMapDM")
                            SetDetail(2, 2)
                        Case IShader.DetailFunctionEnum.Multiply
                            Technique = senvEffect.GetTechnique("BumpedEnvironmentMapM")
                            SetDetail(2, 1)
                        Case IShader.DetailFunctionEnum.Add2X
                            Technique = senvEffect.GetTechnique("BumpedEnvironmentMapA")
                            SetDetail(2, 2)
                    End Select
                Case 1
                    Select Case MicroFunction
                        Case IShader.DetailFunctionEnum.Multiply2X
                            Technique = senvEffect.GetTechnique("FlatEnvironmentMapDM")
                            SetDetail(2, 2)
                        Case IShader.DetailFunctionEnum.Multiply
                            Technique = senvEffect.GetTechnique("FlatEnvironmentMapM")
                            SetDetail(2, 1)
                        Case IShader.DetailFunctionEnum.Add2X
                            Technique = senvEffect.GetTechnique("FlatEnvironmentMapA")
                            SetDetail(2, 2)
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Handler for TagHasChanged. It repeats the constructor's load and technique choice with the
    ''' tag's current values, overwriting every field.
    ''' </summary>
    Public Sub Changed(ByVal senvTag As Magic.Core.Tag)
        ' The same index rule applies here: only indices above -1 are looked up in
        ' magicMap.Library.
        Dim iBaseMap = senvTag("base map"), iPrimaryDetail = senvTag("primary detail map"), iSecondaryDetail = senvTag("secondary detail map"), _
            iMicroDetail = senvTag("micro detail map"), iEnvironmentMap = senvTag("reflection cube map"), iBumpMap = senvTag("bump map"), iGlowMap = _
            senvTag("map")
        Flags = senvTag(12)
        Type = senvTag(14)
        Type2 = senvTag(92)
        If iBaseMap > -1 Then BaseMap = New Bitmap(magicMap.Library(iBaseMap)).Texture(0, False) Else BaseMap = default2d(0)
        ' Unlike the constructor, a missing cube map falls back to defaultCube(2). After this call
        ' EnvironmentMap is never Nothing, so the branch at the condition below depends on the two
        ' brightness values alone.
        If iEnvironmentMap > -1 Then EnvironmentMap = New Bitmap(magicMap.Library(iEnvironmentMap)).Cube(0, False, 0) Else EnvironmentMap = defaultCube(2)
        If iBumpMap > -1 Then BumpMap = New Bitmap(magicMap.Library(iBumpMap)).Texture(0, False) Else BumpMap = default2d(3)
        If iGlowMap > -1 Then GlowMap = New Bitmap(magicMap.Library(iGlowMap)).Texture(0, False) Else GlowMap = default2d(0)
        ' Detail slots are reset to Nothing when absent so that SetDetail picks a default again.
        ' Without the reset, a default chosen for the earlier blend function would be kept after
        ' that function changes.
        If iPrimaryDetail > -1 Then PrimaryDetail = New Bitmap(magicMap.Library(iPrimaryDetail)).Texture(0, False) Else PrimaryDetail = Nothing
        If iSecondaryDetail > -1 Then SecondaryDetail = New Bitmap(magicMap.Library(iSecondaryDetail)).Texture(0, False) Else SecondaryDetail = Nothing
        If iMicroDetail > -1 Then MicroDetail = New Bitmap(magicMap.Library(iMicroDetail)).Texture(0, False) Else MicroDetail = Nothing
        PrimaryScale = senvTag("primary detail map scale")
        SecondaryScale = senvTag("secondary detail map scale")
        MicroScale = senvTag("micro detail map scale")
        GlowScale = senvTag("map scale")
        BumpScale = senvTag("bump map scale")
        PerpendicularBrightness = senvTag("perpendicular brightness:[0,1]")
        ParallelBrightness = senvTag("parallel brightness:[0,1]")
        PrimaryColor = New Color4(1, senvTag("primary on color")(0), senvTag("primary on color")(1), senvTag("primary on color")(2))
        SecondaryColor = New Color4(1, senvTag("secondary on color")(0), senvTag("secondary on color")(1), senvTag("secondary on color")(2))
        PlasmaColor = New Color4(1, senvTag("plasma on color")(0), senvTag("plasma on color")(1), senvTag("plasma on color")(2))
        PrimaryAnimationFunction = senvTag("primary animation function")
        PrimaryAnimationPeriod = senvTag("primary animation period:seconds")
        PrimaryAnimationPhase = senvTag("primary animation phase:seconds")
        SecondaryAnimationFunction = senvTag("secondary animation function")
        SecondaryAnimationPeriod = senvTag("secondary animation period:seconds")
        SecondaryAnimationPhase = senvTag("secondary animation phase:seconds")
        PlasmaAnimationFunction = senvTag("plasma animation function")
        PlasmaAnimationPeriod = senvTag("plasma animation period:seconds")
        PlasmaAnimationPhase = senvTag("plasma animation phase:seconds")
        DetailFunction = senvTag("detail map function")
        MicroFunction = senvTag("micro detail map function")

        ' The same two-way choice as in the constructor. The first test can only pass here if
        ' defaultCube(2) itself is Nothing.
        If EnvironmentMap Is Nothing OrElse ParallelBrightness = 0 AndAlso PerpendicularBrightness = 0 Then
        ' A value outside the listed cases keeps the previous Technique. It also leaves absent
        ' detail slots as Nothing, because SetDetail is not reached.
        Select Case Type
                Case 0 'normal type
                    Select Case DetailFunction
                        Case IShader.DetailFunctionEnum.Multiply2X
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("NormalDMDMDetailBlend")
                                    SetDetail(2, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("NormalDMMDetailBlend")
                                    SetDetail(2, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("NormalDMADetailBlend")
                                    SetDetail(2, 2)
                            End Select
                        Case IShader.DetailFunctionEnum.Multiply
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("NormalMDMDetailBlend")
                                    SetDetail(1, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("NormalMMDetailBlend")
                                    SetDetail(1, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("NormalMADetailBlend")
                                    SetDetail(1, 2)
                            End Select
                        Case IShader.DetailFunctionEnum.Add2X
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("NormalADMDetailBlend")
                                    SetDetail(2, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("NormalAMDetailBlend")
                                    SetDetail(2, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("NormalAADetailBlend")
                                    SetDetail(2, 2)
                            End Select
                    End Select

                Case 1, 2 'blended shaders
                    Select Case DetailFunction
                        Case IShader.DetailFunctionEnum.Multiply2X
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("BlendedDMDMDetailBlend")
                                    SetDetail(2, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("BlendedDMMDetailBlend")
                                    SetDetail(2, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("BlendedDMADetailBlend")
                                    SetDetail(2, 2)
                            End Select
                        Case IShader.DetailFunctionEnum.Multiply
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("BlendedMDMDetailBlend")
                                    SetDetail(1, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("BlendedMMDetailBlend")
                                    SetDetail(1, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("BlendedMADetailBlend")
                                    SetDetail(1, 2)
                            End Select
                        Case IShader.DetailFunctionEnum.Add2X
                            Select Case MicroFunction
                                Case IShader.DetailFunctionEnum.Multiply2X
                                    Technique = senvEffect.GetTechnique("BlendedADMDetailBlend")
                                    SetDetail(2, 2)
                                Case IShader.DetailFunctionEnum.Multiply
                                    Technique = senvEffect.GetTechnique("BlendedAMDetailBlend")
                                    SetDetail(2, 1)
                                Case IShader.DetailFunctionEnum.Add2X
                                    Technique = senvEffect.GetTechnique("BlendedAADetailBlend")
                                    SetDetail(2, 2)
                            End Select
                    End Select
            End Select
        Else
            ' Type2 is read on every change, but it only matters when this environment branch is
            ' taken.
            Select Case Type2
                Case 0
                    Select Case MicroFunction
                        Case IShader.DetailFunctionEnum.Multiply2X
                            Technique = senvEffect.GetTechnique("BumpedEnvironmentMapDM")
                            SetDetail(2, 2)
                        Case IShader.DetailFunctionEnum.Multiply
                            Technique = senvEffect.GetTechnique("BumpedEnvironmentMapM")
                            SetDetail(2, 1)
                        Case IShader.DetailFunctionEnum.Add2X
                            Technique = senvEffect.GetTechnique("BumpedEnvironmentMapA")
                            SetDetail(2, 2)
                    End Select
                Case 1
                    Select Case MicroFunction
                        Case IShader.DetailFunctionEnum.Multiply2X
                            Technique = senvEffect.GetTechnique("FlatEnvironmentMapDM")
                            SetDetail(2, 2)
                        Case IShader.DetailFunctionEnum.Multiply
                            Technique = senvEffect.GetTechnique("FlatEnvironmentMapM")
                            SetDetail(2, 1)
                        Case IShader.DetailFunctionEnum.Add2X
                            Technique = senvEffect.GetTechnique("FlatEnvironmentMapA")
                            SetDetail(2, 2)
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Fills only empty detail slots, so maps loaded from the tag are never replaced. The primary
    ''' and secondary slots share one default index, and the micro slot has its own.
    ''' </summary>
    Private Sub SetDetail(ByVal defaultIndex As Integer, ByVal defaultMIndex As Integer)
        ' For example, SetDetail(1, 2) with only a micro map loaded sets both primary and
        ' secondary to default2d(1) and keeps the loaded micro map.
        If PrimaryDetail Is Nothing Then PrimaryDetail = default2d(defaultIndex)
        If SecondaryDetail Is Nothing Then SecondaryDetail = default2d(defaultIndex)
        If MicroDetail Is Nothing Then MicroDetail = default2d(defaultMIndex)
    End Sub

    ''' <summary>
    ''' The fixed-function states are set only on pass 0. Later passes inherit them, because
    ''' BeginShader starts the effect with DoNotSaveState and the effect does not restore them
    ''' itself.
    ''' </summary>
    Public Sub BeginPass(ByVal pass As Integer) Implements IShader.BeginPass
        ' Blending is turned off for every shader of this kind, whatever its type. Transparency
        ' comes only from the alpha test below.
        If pass = 0 Then
            xDevice.SetRenderState(RenderState.AlphaBlendEnable, False)
            ' The Short Flags is converted to Boolean, so any nonzero result of the mask counts as
            ' set.
            If Flags And 1 Then
                xDevice.SetRenderState(RenderState.AlphaTestEnable, True)
                ' With the GreaterEqual comparison, pixels with alpha 127 or more are drawn and
                ' pixels with 126 or less are discarded.
                xDevice.SetRenderState(RenderState.AlphaRef, 127)
                xDevice.SetRenderState(RenderState.AlphaFunc, Compare.GreaterEqual)
            Else : xDevice.SetRenderState(RenderState.AlphaTestEnable, False)
            End If
            ' Counter-clockwise triangles are culled in every pass, because no later pass changes
            ' this state.
            xDevice.SetRenderState(RenderState.CullMode, Cull.CounterClockwise)
        End If
        ' This call must fall between BeginShader and EndShader, and pass must be below the count
        ' BeginShader returned.
        senvEffect.BeginPass(pass)
    End Sub

    ''' <summary>
    ''' Closes the pass opened by BeginPass. It must be called once per BeginPass before the next
    ''' pass or EndShader.
    ''' </summary>
    Public Sub EndPass() Implements IShader.EndPass
        senvEffect.EndPass()
    End Sub

    ''' <summary>
    ''' Uploads every value again on each call, because the effect object is not owned by this
    ''' instance. Then it selects Technique and starts the effect, returning its pass count for the
    ''' caller's BeginPass loop.
    ''' </summary>
    Public Function BeginShader(ByVal tLightmap As Texture) As Integer Implements IShader.BeginShader
        ' W is set to 1 so the camera position acts as a point, not a direction, if the effect
        ' transforms it.
        senvEffect.SetValue("cameraPosition", New Vector4(Camera.Position.X, Camera.Position.Y, Camera.Position.Z, 1))
        senvEffect.SetValue("world", xDevice.GetTransform(TransformState.World))
        ' The product is taken in world, view, projection order, matching the row-vector
        ' convention of Direct3D 9 and SlimDX matrices. The current device transforms are read at
        ' the moment of the call.
        senvEffect.SetValue("worldViewProjection", xDevice.GetTransform(TransformState.World) * xDevice.GetTransform(TransformState.View) _
            * xDevice.GetTransform(TransformState.Projection))
        ' Fog values are copied from the device render state, so the effect follows whatever fog
        ' settings were active when this call is made.
        senvEffect.SetValue("fogStart", xDevice.GetRenderState(RenderState.FogStart))
        senvEffect.SetValue("fogEnd", xDevice.GetRenderState(RenderState.FogEnd))
        senvEffect.SetValue("fogDensity", xDevice.GetRenderState(RenderState.FogDensity))
        senvEffect.SetValue("ambientColor", New Color4(System.Drawing.Color.White))
        ' Detail slots may be Nothing here if no technique case matched during loading. The other
        ' map slots always hold a texture after the constructor or Changed.
        senvEffect.SetTexture("BaseMap", BaseMap)
        senvEffect.SetTexture("DetailMapA", PrimaryDetail)
        senvEffect.SetTexture("DetailMapB", SecondaryDetail)
        senvEffect.SetTexture("MicroDetailMap", MicroDetail)
        senvEffect.SetTexture("EnvironmentMap", EnvironmentMap)
        senvEffect.SetTexture("BumpMap", BumpMap)
        senvEffect.SetTexture("GlowMap", GlowMap)
        ' Slot 0 of the vectorNormalization table is bound under this fixed effect parameter name
        ' for every shader of this kind.
        senvEffect.SetTexture("VectorNormalization", vectorNormalization(0))
        ' A Nothing lightmap is replaced with default2d(1), so the LightMap sampler always gets a
        ' texture.
        If tLightmap Is Nothing Then senvEffect.SetTexture("LightMap", default2d(1)) Else senvEffect.SetTexture("LightMap", tLightmap)
        senvEffect.SetValue("bumpScale", BumpScale)
        senvEffect.SetValue("glowScale", GlowScale)
        senvEffect.SetValue("detailAScale", PrimaryScale)
        senvEffect.SetValue("detailBScale", SecondaryScale)
        senvEffect.SetValue("microDetailScale", MicroScale)
        ' The tag's brightness values are passed to parameters the effect names shininess.
        senvEffect.SetValue("parallelShininess", ParallelBrightness)
        senvEffect.SetValue("perpendicularShininess", PerpendicularBrightness)
        senvEffect.SetValue("primaryAnimationColor", PrimaryColor)
        senvEffect.SetValue("secondaryAnimationColor", SecondaryColor)
        senvEffect.SetValue("plasmaAnimationColor", PlasmaColor)
        ' Each animation value comes from Animate with the stored function and period. The third
        ' argument is always 1.
        senvEffect.SetValue("uAnimationValue", Animate(UAnimationFunction, UAnimationPeriod, 1))
        senvEffect.SetValue("vAnimationValue", Animate(VAnimationFunction, VAnimationPeriod, 1))
        senvEffect.SetValue("primaryAnimationValue", Animate(PrimaryAnimationFunction, PrimaryAnimationPeriod, 1))
        senvEffect.SetValue("secondaryAnimationValue", Animate(SecondaryAnimationFunction, SecondaryAnimationPeriod, 1))
        senvEffect.SetValue("plasmaAnimationValue", Animate(PlasmaAnimationFunction, PlasmaAnimationPeriod, 1))
        ' The technique must be assigned before Begin, because Begin starts whichever technique is
        ' current.
        senvEffect.Technique = Technique
        ' Effect.Begin returns the number of passes in the current technique. With DoNotSaveState,
        ' the device states changed by the effect or by BeginPass stay in place after EndShader.
        Return senvEffect.Begin(FX.DoNotSaveState)
    End Function

    ''' <summary>
    ''' Ends the effect started by BeginShader. It must follow the EndPass of the last pass.
    ''' </summary>
    Public Sub EndShader() Implements IShader.EndShader
        senvEffect.End()
    End Sub
End Class
