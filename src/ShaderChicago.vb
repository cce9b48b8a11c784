' Drives the Direct3D 9 fixed-function pipeline from a shader tag. The constructor reads the tag's
' top-level fields and one MapBlock per row of its "maps" array, and it re-reads them whenever the
' tag raises TagHasChanged. BeginPass turns the blocks into a cascade of texture stages, one stage
' per map, where each stage after the first combines its texture with the running result using the
' previous map's color and alpha functions. Blend, cull and alpha-test state come from the
' tag-level fields, and nothing restores that state afterward.
Imports Magic.Core
Imports SlimDX
Imports SlimDX.Direct3D9


Public Class ShaderChicago
	Implements IShader


#Region "Declarations"

	''' <summary>
	''' Holds one row of the tag's maps array, copied into typed fields. The copying relies on
	''' implicit conversion from the Object that each GetValue returns, so a cell that cannot
	''' convert throws while the tag loads.
	''' </summary>
	Public Structure MapBlock
		Dim flags As Short
		Dim colorFunction As Short
		Dim alphaFunction As Short

		Dim mapUScale As Single
		Dim mapVScale As Single
		Dim mapUOffset As Single
		Dim mapVOffset As Single
		Dim mapRotation As Single
		Dim mipMapBias As Single
		Dim map As Texture

		Dim uAnimationSource As Short
		Dim uAnimationFunction As Short
		Dim uAnimationPeriod As Single
		Dim uAnimationPhase As Single
		Dim uAnimationScale As Single

		Dim vAnimationSource As Short
		Dim vAnimationFunction As Short
		Dim vAnimationPeriod As Single
		Dim vAnimationPhase As Single
		Dim vAnimationScale As Single

		Dim rotAnimationSource As Short
		Dim rotAnimationFunction As Short
		Dim rotAnimationPeriod As Single
		Dim rotAnimationPhase As Single
		Dim rotAnimationScale As Single

		Dim rotAnimationCenter As Vector2

		''' <summary>
		''' Reads row Index of a two-dimensional tag array by fixed column, skipping columns 1, 2,
		''' 5, 13 and 14. Column 12 is a library index: 0 or more loads that entry through Bitmap
		''' and takes its texture 0, while -1 or less falls back to default2d(0).
		''' </summary>
		Public Sub New(ByVal Index As Integer, ByVal tagArray As Array)
			flags = tagArray.GetValue(Index, 0)

			colorFunction = tagArray.GetValue(Index, 3)
			alphaFunction = tagArray.GetValue(Index, 4)

			mapUScale = tagArray.GetValue(Index, 6)
			mapVScale = tagArray.GetValue(Index, 7)
			mapUOffset = tagArray.GetValue(Index, 8)
			mapVOffset = tagArray.GetValue(Index, 9)
			mapRotation = tagArray.GetValue(Index, 10)
			mipMapBias = tagArray.GetValue(Index, 11)

			Dim lMap As Integer = tagArray.GetValue(Index, 12)
			If lMap > -1 Then
				map = New Bitmap(magicMap.Library(lMap)).Texture(0, False)
			Else
				map = default2d(0)
			End If

			uAnimationSource = tagArray.GetValue(Index, 15)
			uAnimationFunction = tagArray.GetValue(Index, 16)
			uAnimationPeriod = tagArray.GetValue(Index, 17)
			uAnimationPhase = tagArray.GetValue(Index, 18)
			uAnimationScale = tagArray.GetValue(Index, 19)

			vAnimationSource = tagArray.GetValue(Index, 20)
			vAnimationFunction = tagArray.GetValue(Index, 21)
			vAnimationPeriod = tagArray.GetValue(Index, 22)
			vAnimationPhase = tagArray.GetValue(Index, 23)
			vAnimationScale = tagArray.GetValue(Index, 24)

			rotAnimationSource = tagArray.GetValue(Index, 25)
			rotAnimationFunction = tagArray.GetValue(Index, 26)
			rotAnimationPeriod = tagArray.GetValue(Index, 27)
			rotAnimationPhase = tagArray.GetValue(Index, 28)
			rotAnimationScale = tagArray.GetValue(Index, 29)

			' Column 30 holds an indexable pair, and its elements 0 and 1 become X and Y.
			rotAnimationCenter = New Vector2(tagArray.GetValue(Index, 30)(0), tagArray.GetValue(Index, 30)(1))
		End Sub
	End Structure

	''' <summary>
	''' Map i is drawn on texture stage i, and its color and alpha functions choose the combine
	''' operations of stage i + 1.
	''' </summary>
	Public Maps As MapBlock()
	''' <summary>
	''' A nonzero Flags turns off culling, turns on alpha testing and changes stage 0's coordinate
	''' source. firstMapType counts only when Flags is zero. framebufferBlendFunction picks the case
	''' in SetFramebufferFunction.
	''' </summary>
	Private Flags, firstMapType, framebufferBlendFunction As Short

#End Region

	''' <summary>
	''' The handler is attached before reading, so later edits to the tag re-run Changed. A maps
	''' array with zero rows gives ReDim Maps(-1), an empty array, so BeginPass then sets up no map
	''' stages.
	''' </summary>
	Public Sub New(ByVal schiTag As Tag)
		AddHandler schiTag.TagHasChanged, AddressOf Changed
		Dim tagMaps As Array = schiTag("maps")
		Dim count As Integer = tagMaps.GetLength(0)

		Flags = schiTag(13)
		firstMapType = schiTag(14)
		framebufferBlendFunction = schiTag(15)
		ReDim Maps(count - 1)

		For index As Integer = 0 To count - 1
			Maps(index) = New MapBlock(index, tagMaps)
		Next
	End Sub

	''' <summary>
	''' Repeats the constructor's load without subscribing again. It replaces Maps with a new array,
	''' so the next BeginPass sees the edited rows.
	''' </summary>
	Public Sub Changed(ByVal schiTag As Tag)
		Dim tagMaps As Array = schiTag("maps")
		Dim count As Integer = tagMaps.GetLength(0)

		Flags = schiTag(13)
		firstMapType = schiTag(14)
		framebufferBlendFunction = schiTag(15)
		ReDim Maps(count - 1)
		For index As Integer = 0 To count - 1
			Maps(index) = New MapBlock(index, tagMaps)
		Next
	End Sub

	''' <summary>
	''' Maps a tag function code to a texture-stage operation. Codes 8, 10 and 12 reuse the
	''' operations of 7, 9 and 11 but set inverse, so BeginPass swaps the two arguments. inverse is
	''' cleared first, so every call overwrites the caller's flag. Codes outside 0 to 12 fall back
	''' to Modulate.
	''' </summary>
	Protected Function FramebufferFunction(ByVal tFunction As Short, ByRef inverse As Boolean) As TextureOperation
		inverse = False
		Select Case tFunction
			Case 0
				Return TextureOperation.SelectArg2
			Case 1
				Return TextureOperation.SelectArg1
			Case 2
				Return TextureOperation.Modulate
			Case 3
				Return TextureOperation.Modulate2x
			Case 4
				Return TextureOperation.Add
			Case 5
				Return TextureOperation.AddSigned
			Case 6
				Return TextureOperation.AddSigned2x
			Case 7
				Return TextureOperation.Subtract
			Case 8
				' Subtract computes Arg1 minus Arg2, so with swapped arguments code 8 gives the
				' running result minus the texture.
				inverse = True
				Return TextureOperation.Subtract
			Case 9
				Return TextureOperation.BlendCurrentAlpha
			Case 10
				inverse = True
				Return TextureOperation.BlendCurrentAlpha
			Case 11
				Return TextureOperation.BlendTextureAlpha
			Case 12
				inverse = True
				Return TextureOperation.BlendTextureAlpha
			Case Else
                   Return TextureOperation.Modulate
           End Select
	End Function

	''' <summary>
	''' Sets the framebuffer blend equation. Only case 0 writes the separate alpha blend factors, so
	''' the other cases keep whatever alpha factors were last set. Values outside 0 to 7 leave blend
	''' state untouched.
	''' </summary>
	Private Sub SetFramebufferFunction(ByVal [function] As Short)
		Select Case [function]
			Case 0 ' Blend
				xDevice.SetRenderState(Of BlendOperation)(RenderState.BlendOperation, BlendOperation.Add)
				xDevice.SetRenderState(Of BlendOperation)(RenderState.BlendOperationAlpha, BlendOperation.Add)
				xDevice.SetRenderState(Of Blend)(RenderState.SourceBlend, Blend.SourceAlpha)
				xDevice.SetRenderState(Of Blend)(RenderState.DestinationBlend, Blend.InverseSourceAlpha)
				xDevice.SetRenderState(Of Blend)(RenderState.SourceBlendAlpha, Blend.Zero)
				xDevice.SetRenderState(Of Blend)(RenderState.DestinationBlendAlpha, Blend.Zero)
			Case 1, 2 ' Multiply
				xDevice.SetRenderState(Of BlendOperation)(RenderState.BlendOperation, BlendOperation.Add)
				' DestinationColor on the source plus Zero on the destination yields source times
				' destination.
				xDevice.SetRenderState(Of Blend)(RenderState.SourceBlend, Blend.DestinationColor)
				xDevice.SetRenderState(Of Blend)(RenderState.DestinationBlend, Blend.Zero)
			Case 3 ' Add
				xDevice.SetRenderState(Of BlendOperation)(RenderState.BlendOperation, BlendOperation.Add)
				xDevice.SetRenderState(Of Blend)(RenderState.SourceBlend, Blend.One)
				xDevice.SetRenderState(Of Blend)(RenderState.DestinationBlend, Blend.One)
			Case 4 ' Subtract
				xDevice.SetRenderState(Of BlendOperation)(RenderState.BlendOperation, BlendOperation.Subtract)
				xDevice.SetRenderState(Of Blend)(RenderState.SourceBlend, Blend.One)
				xDevice.SetRenderState(Of Blend)(RenderState.DestinationBlend, Blend.One)
			Case 5 ' Minimum
				xDevice.SetRenderState(Of BlendOperation)(RenderState.BlendOperation, BlendOperation.Minimum)
				xDevice.SetRenderState(Of Blend)(RenderState.SourceBlend, Blend.One)
				xDevice.SetRenderState(Of Blend)(RenderState.DestinationBlend, Blend.One)
			Case 6 ' Maximum
				xDevice.SetRenderState(Of BlendOperation)(RenderState.BlendOperation, BlendOperation.Maximum)
				xDevice.SetRenderState(Of Blend)(RenderState.SourceBlend, Blend.One)
				xDevice.SetRenderState(Of Blend)(RenderState.DestinationBlend, Blend.One)
			Case 7
				xDevice.SetRenderState(Of BlendOperation)(RenderState.BlendOperation, BlendOperation.Add)
				xDevice.SetRenderState(Of Blend)(RenderState.SourceBlend, Blend.SourceAlpha)
				xDevice.SetRenderState(Of Blend)(RenderState.DestinationBlend, Blend.DestinationAlpha)
           End Select
       End Sub

       ''' <summary>
       ''' Builds the whole setup for one draw, and only pass 0 does anything. The shaders are set
       ''' to Nothing so that the texture-stage state below takes effect.
       ''' </summary>
       Public Sub BeginPass(ByVal pass As Integer) Implements IShader.BeginPass
		If pass <> 0 Then Return
		' Both flags stay False for stage 0, which calls no FramebufferFunction. Later stages get
		' them from the previous map's functions.
		Dim inverse, inverseAlpha As Boolean
		inverse = False
		inverseAlpha = False
		xDevice.PixelShader = Nothing
		xDevice.VertexShader = Nothing
		xDevice.SetTextureStageState(0, TextureStage.ColorOperation, TextureOperation.SelectArg1)
		xDevice.SetTextureStageState(0, TextureStage.AlphaOperation, TextureOperation.SelectArg1)

		xDevice.SetRenderState(RenderState.AlphaBlendEnable, True)
		' Flags And -1 equals Flags, so any nonzero value counts as true here and in each later
		' test of this form.
		xDevice.SetRenderState(RenderState.CullMode, IIf(Flags And -1, Cull.None, Cull.Counterclockwise))

           SetFramebufferFunction(framebufferBlendFunction)

           xDevice.SetRenderState(RenderState.AlphaTestEnable, Flags And -1)
		' With alpha testing on, a pixel is kept only when its alpha is at least 128 of 255.
		xDevice.SetRenderState(RenderState.AlphaRef, 128)
           xDevice.SetRenderState(Of Compare)(RenderState.AlphaFunction, Compare.GreaterEqual)

           For stage As Integer = 0 To Maps.Count - 1
			xDevice.SetTexture(stage, Maps(stage).map)

			' Stage 0 keeps the SelectArg1 set above and shows its texture unchanged. For example,
			' Maps(0).colorFunction = 2 makes stage 1 modulate texture 1 with stage 0's output.
			If Not stage <= 0 Then
				xDevice.SetTextureStageState(stage, TextureStage.ColorOperation, FramebufferFunction(Maps(stage - 1).colorFunction, inverse))
				xDevice.SetTextureStageState(stage, TextureStage.AlphaOperation, FramebufferFunction(Maps(stage - 1).alphaFunction, inverseAlpha))
			End If

			' Nonzero per-map flags replicate the texture's alpha into its color, sample without
			' filtering and clamp both axes. Zero flags use the plain texture, linear filtering
			' and wrapping.
			If Maps(stage).flags And -1 Then
				xDevice.SetTextureStageState(stage, TextureStage.ColorArg1, TextureArgument.Texture Or TextureArgument.AlphaReplicate)
			Else
				xDevice.SetTextureStageState(stage, TextureStage.ColorArg1, TextureArgument.Texture)
			End If
               xDevice.SetTextureStageState(stage, TextureStage.ColorArg2, TextureArgument.Current)

			xDevice.SetTextureStageState(stage, TextureStage.AlphaArg1, TextureArgument.Texture)
			xDevice.SetTextureStageState(stage, TextureStage.AlphaArg2, TextureArgument.Current)

			If inverseAlpha Then
				' Arg0 serves as scratch: it takes Arg2, Arg2 takes Arg1, and Arg1 takes the saved
				' value, which swaps the two arguments. Reordering these three lines would lose
				' one argument, and Arg0 keeps the old Arg2.
				xDevice.SetTextureStageState(stage, TextureStage.AlphaArg0, xDevice.GetTextureStageState(stage, TextureStage.AlphaArg2))
				xDevice.SetTextureStageState(stage, TextureStage.AlphaArg2, xDevice.GetTextureStageState(stage, TextureStage.AlphaArg1))
				xDevice.SetTextureStageState(stage, TextureStage.AlphaArg1, xDevice.GetTextureStageState(stage, TextureStage.AlphaArg0))
               End If

               If inverse Then
				' The same swap for color. An AlphaReplicate on ColorArg1 moves into ColorArg2
				' along with the texture.
				xDevice.SetTextureStageState(stage, TextureStage.ColorArg0, xDevice.GetTextureStageState(stage, TextureStage.ColorArg2))
				xDevice.SetTextureStageState(stage, TextureStage.ColorArg2, xDevice.GetTextureStageState(stage, TextureStage.ColorArg1))
				xDevice.SetTextureStageState(stage, TextureStage.ColorArg1, xDevice.GetTextureStageState(stage, TextureStage.ColorArg0))
               End If

               If Maps(stage).flags And -1 Then
				xDevice.SetSamplerState(stage, SamplerState.MinFilter, TextureFilter.None)
				xDevice.SetSamplerState(stage, SamplerState.MagFilter, TextureFilter.None)
				xDevice.SetSamplerState(stage, SamplerState.MipFilter, TextureFilter.None)
			Else
				xDevice.SetSamplerState(stage, SamplerState.MinFilter, TextureFilter.Linear)
				xDevice.SetSamplerState(stage, SamplerState.MagFilter, TextureFilter.Linear)
				xDevice.SetSamplerState(stage, SamplerState.MipFilter, TextureFilter.Linear)
			End If

               If Maps(stage).flags And -1 Then
				xDevice.SetSamplerState(stage, SamplerState.AddressU, TextureAddress.Clamp)
			Else
				xDevice.SetSamplerState(stage, SamplerState.AddressU, TextureAddress.Wrap)
			End If

               If Maps(stage).flags And -1 Then
				xDevice.SetSamplerState(stage, SamplerState.AddressV, TextureAddress.Clamp)
			Else
				xDevice.SetSamplerState(stage, SamplerState.AddressV, TextureAddress.Wrap)
			End If

               Dim texMatrix As Matrix = Matrix.Identity
			' For two-component coordinates, the third row of the matrix acts as the translation.
			' Shader.Animate receives each axis's function, period and scale.
			texMatrix.M31 = Maps(stage).mapUOffset + Shader.Animate(Maps(stage).uAnimationFunction, Maps(stage).uAnimationPeriod, Maps(stage).uAnimationScale)
			texMatrix.M32 = Maps(stage).mapVOffset + Shader.Animate(Maps(stage).vAnimationFunction, Maps(stage).vAnimationPeriod, Maps(stage).vAnimationScale)

			' Putting Scaling on the left applies scale before translation, so u' = u * mapUScale
			' + M31. For example, a scale of 2, an offset of 0.25 and an animation of 0 map u =
			' 0.5 to 1.25.
			texMatrix = Matrix.Multiply(Matrix.Scaling(Maps(stage).mapUScale, Maps(stage).mapVScale, 1.0F), texMatrix)
			' Texture transform slots are consecutive, so adding stage to Texture0 selects this
			' stage's matrix.
			xDevice.SetTransform(CType(stage + TransformState.Texture0, TransformState), texMatrix)
			xDevice.SetTextureStageState(stage, TextureStage.TextureTransformFlags, TextureTransform.Count2)

			' Only stage 0 can read something other than vertex coordinate set 0. It uses one
			' TexCoordIndex value when Flags is nonzero, and another with a three-component
			' transform when Flags is zero and firstMapType is nonzero.
			If stage = 0 Then
				If Flags And -1 Then
					xDevice.SetTextureStageState(stage, TextureStage.TexCoordIndex, 131072)
				Else
					If firstMapType Then
						xDevice.SetTextureStageState(stage, TextureStage.TexCoordIndex, 196608)
						xDevice.SetTextureStageState(stage, TextureStage.TextureTransformFlags, TextureTransform.Count3)
                       Else
                           xDevice.SetTextureStageState(stage, TextureStage.TexCoordIndex, 0)
                       End If
                   End If
			Else
				xDevice.SetTextureStageState(stage, TextureStage.TexCoordIndex, 0)
			End If

			' Writing to Current lets the next stage's Arg2 read this stage's output.
			xDevice.SetTextureStageState(stage, TextureStage.ResultArg, TextureArgument.Current)
		Next
		' Disabling the stage after the last map ends the cascade. With no maps, this disables
		' stage 0 itself.
		xDevice.SetTextureStageState(Maps.Count, TextureStage.ColorOperation, TextureOperation.Disable)
		xDevice.SetTextureStageState(Maps.Count, TextureStage.AlphaOperation, TextureOperation.Disable)
	End Sub

	''' <summary>
	''' Leaves every state from BeginPass in place, so whatever is drawn next inherits it.
	''' </summary>
	Public Sub EndPass() Implements IShader.EndPass
	End Sub

	''' <summary>
	''' Always returns 1, and BeginPass acts only on pass 0.
	''' </summary>
	Public Function BeginShader(ByVal tLightmap As Texture) As Integer Implements IShader.BeginShader
		For index As Integer = 0 To Maps.Count
		Next
		Return 1
	End Function

	Public Sub EndShader() Implements IShader.EndShader
		For i As Integer = 0 To Maps.Count
		Next
	End Sub
End Class
