' Keeps an in-memory scenario tag and everything the editor draws and edits from it: structure
' BSPs, an optional sky model, and the object, spawn, AI and netgame rows held in the tag's nested
' block arrays. A row is reached through a path of block names plus a path of row indices.
' SelectItems produces that pair for the nearest item under the mouse and stores it in
' SelectedObject, and the copy, delete, change, position and rotation routines then walk the same
' pair down the nesting, one level per recursive call. Render, Occlude and SelectItems go through
' the same categories under the same appSettings switches, so a switch that hides a category also
' keeps it from being picked. New rows are appended with AddBlock, filled in the last row and
' placed at the point that the selected BSP's GetVector returns for a screen position; Changed
' rebuilds fog, sky and BSPs whenever the tag raises TagHasChanged.
Imports System.Linq
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.IO
Imports SlimDX.Direct3D9
Imports SlimDX
Imports System.Drawing
Imports Magic.Core
Public Class Scenario
	''' <summary>
	''' Selection record. blockName runs from the tag's top-level block down to a final case label,
	''' and hitIndex holds one row index per real block, so it has one entry fewer than blockName;
	''' hitIndex(k) is the row inside the block named blockName(k). Extension is the tag file
	''' extension that Change filters its picker by, or Nothing when no change is offered.
	''' </summary>
	Public Structure hitObject
		''' <summary>
		''' The current hit test's tagblock fields in order from top level to its current level 
		''' </summary>
		Public blockName As String()
		Public hitIndex As Integer()
		Public Extension As String
		''' <summary>
		''' The edit routines, CreateContext and ObjectSelected treat a Nothing blockName as "no
		''' selection", so clearing all three fields is the whole deselect.
		''' </summary>
		Public Sub Deselect()
			Me.blockName = Nothing
			Me.hitIndex = Nothing
			Me.Extension = Nothing
		End Sub
	End Structure

	''' <summary>
	''' Pairs something drawable with its world matrix for the occlusion pass; Occlude creates these
	''' and stores them in ScenarioItems.
	''' </summary>
	Public Class renderObject
		Public RenderObject As Object
		Public RenderMatrix As Matrix

		''' <summary>
		''' Neither New nor Occlude sets this, so it stays at the Boolean default of False and
		''' FinalRender skips the item until something sets it to True.
		''' </summary>
		Public Render As Boolean

		Public Sub New()

		End Sub
		''' <summary>
		''' MultiplyTransform composes RenderMatrix with whatever world transform is current, unlike
		''' OccludeRender, which replaces it, so the result depends on the world matrix the caller
		''' left on the device. The type test is an exact match, so only objects whose runtime type
		''' is Obje itself are drawn and subclasses fail it.
		''' </summary>
		Public Sub FinalRender()
			If Not Me.RenderObject Is Nothing Then
				If Me.Render Then
					xDevice.MultiplyTransform(TransformState.World, Me.RenderMatrix)
					If Me.RenderObject Is DirectX.boxMesh Then

					Else
						If Me.RenderObject.GetType Is GetType(Obje) Then
							DirectCast(Me.RenderObject, Obje).Render(xDevice)
						End If
					End If
				End If
			End If
		End Sub
		''' <summary>
		''' Sets the world transform outright and ignores the Render flag, so every Obje item in
		''' ScenarioItems reaches the occlusion draw whether or not it is flagged for the final
		''' pass.
		''' </summary>
		Public Sub OccludeRender()
			If Not Me.RenderObject Is Nothing Then
				xDevice.SetTransform(TransformState.World, Me.RenderMatrix)
				If Me.RenderObject Is DirectX.boxMesh Then

				Else
					If Me.RenderObject.GetType Is GetType(Obje) Then
						DirectCast(Me.RenderObject, Obje).OccludeRender(xDevice)
					End If
				End If
			End If
		End Sub
	End Class
	''' <summary>
	''' The members take the implicit values 0 through 12 in declaration order and are compared with
	''' column 2 of netgame flag rows. Inserting or reordering a member would change which rows
	''' RenderItems and SelectItems treat as each game type. AddPair's literals 6 and 7 line up with
	''' teleport_from and teleport_to.
	''' </summary>
	Public Enum netflags As Integer
		ctf_flag '=== sorted index 0: flag stand: CTF
		ctf_vehicle '=== sorted index 1: vehicle spawn: CTF
		oddball_ball_spawn ' === sorted index 2: ball spawn: oddball
		race_track '== sorted index 3 race course: race 
		race_vehicle '== sorted index 4: racing vehicle spawn point: race
		vegas_bank '== sorted index 5: 
		teleport_from '=== sorted index 6: This is the spot someone enters here: 
		teleport_to '== sorted index 7: This space is their destination: 
		hill_flag '== sorted index 8: KOTH hill flag: KOTH
		player_spawn '=== sorted index 9: FFA spawn point: any game type that uses the CE player spawn points: FFA 
		ai_spawn ' === sorted index 10: This refers to where a firing position AI will start
		ai_move '=== sorted index 11: This refers to where a patrolling AI will 'patrol' to.
		cutscene_camera '=== sorted index 12: cutscene camera point: cutscene
	End Enum

	''' <summary>
	''' The meat of the level
	''' </summary>
	Public BSPS As bsp()

	''' <summary>
	''' Cleared and refilled on every Occlude call; Render draws the tag rows directly and does not
	''' read this list.
	''' </summary>
	Public ScenarioItems As New List(Of renderObject)
	''' <summary>
	''' Replaced by Changed. Every block read and write goes through its indexer, which takes a
	''' block name and returns or accepts a two-dimensional array of rows by columns.
	''' </summary>
	Public scnrTag As Tag

	''' <summary>
	''' Stays Nothing when there are no skies, when the first sky index is -1, or when that sky
	''' tag's model is -1; Render then skips the sky.
	''' </summary>
	Public skyModel As Model
	Public SelectedObject As New hitObject
	''' <summary>
	''' Index into BSPS used for drawing and for every screen-to-world placement through GetVector.
	''' SelectBSP sets it and also moves the camera.
	''' </summary>
	Public SelectedBSPIndex As Integer = 0

	''' <summary>
	''' Filled from the first sky tag in New and Changed. Changed zeroes them first, so a scenario
	''' without a sky keeps no earlier values.
	''' </summary>
	Private FogDensity As Single
	Private FogStart As Single
	Private FogEnd As Single
	Private FogColor As System.Drawing.Color

	''' <summary>
	''' Subscribes to TagHasChanged before reading anything, so later edits to the tag reach
	''' Changed. Loading runs in this order: sky and fog, then one BSP per structure bsps row, then
	''' SelectBSP(0), which needs at least one BSP, and finally the tag's scripts.
	''' </summary>
	Sub New(ByVal Tag As Tag)
		AddHandler Tag.TagHasChanged, AddressOf Changed
		scnrTag = Tag

		' Only row 0, column 0 of skies is read; it is the library index of the first sky tag, and
		' -1 means none.
		Dim Skies As Array = Tag("skies")
		If Skies.GetLength(0) > 0 Then
			Dim sFogIndex = CInt(Skies.GetValue(0, 0))
			If sFogIndex > -1 Then
				Dim sFog As Tag = magicMap.Library(sFogIndex)
				fogDensity = sFog("outdoor fog maximum density:[0,1]")
				fogStart = CSng(sFog("outdoor fog start distance:world units"))
				fogEnd = CSng(sFog("outdoor fog opaque distance:world units"))
				' The three-argument FromArgb builds an opaque color, so each stored component
				' must convert to an integer from 0 to 255 or FromArgb throws.
				Fogcolor = System.Drawing.Color.FromArgb(sFog("outdoor fog color")(0), sFog("outdoor fog color")(1), sFog("outdoor fog color")(2))
				If sFog("model") > -1 Then
					Me.skyModel = New Model(magicMap.Library(sFog("model")))
				End If
			End If
		End If

		Dim structureBSPs As Array = Me.scnrTag("structure bsps")
		Dim bspCount As Integer = structureBSPs.GetLength(0)

		' An upper bound of bspCount - 1 gives exactly bspCount slots; with zero rows the bound is
		' -1 and the array is empty.
		ReDim Me.BSPS(0 To bspCount - 1)

		For structureIndex = 0 To bspCount - 1
			' Column 4 of each structure bsps row holds the library index of that BSP's tag.
			Dim structureTag As Tag = magicMap.Library(structureBSPs.GetValue(structureIndex, 4))
			BSPS(structureIndex) = New BSP(structureTag)
		Next
		Me.SelectBSP(0)
		Scripts.LoadScripts(Me.scnrTag)
	End Sub
	''' <summary>
	''' Handler for TagHasChanged that rebuilds the state New builds, from the new tag. Sky and fog
	''' are cleared before the reload so that a removed sky leaves nothing behind, every BSP object
	''' is recreated, and the selection returns to BSP 0, which also recenters the camera.
	''' </summary>
	Sub Changed(ByVal Tag As Tag)
		scnrTag = Tag
		Dim Skies As Array = Tag("skies")
		Me.skyModel = Nothing
		FogDensity = 0
		FogStart = 0
		FogEnd = 0
		FogColor = System.Drawing.Color.Empty

		'=== add fog to the current model of interest. 
		If Skies.GetLength(0) > 0 Then
			Dim sFogIndex = CInt(Skies.GetValue(0, 0))
			If sFogIndex > -1 Then
				Dim sFog As Tag = magicMap.Library(sFogIndex)
				fogDensity = sFog("outdoor fog maximum density:[0,1]")
				fogStart = CSng(sFog("outdoor fog start distance:world units"))
				fogEnd = CSng(sFog("outdoor fog opaque distance:world units"))
				Fogcolor = System.Drawing.Color.FromArgb(sFog("outdoor fog color")(0), sFog("outdoor fog color")(1), sFog("outdoor fog color")(2))
				If sFog("model") > -1 Then
					Me.skyModel = New Model(magicMap.Library(sFog("model")))
				End If
			End If
		End If

		Dim structureBSPs As Array = Me.scnrTag("structure bsps")
		Dim bspCount As Integer = structureBSPs.GetLength(0)

		ReDim Me.BSPS(0 To bspCount - 1)

		For structureIndex = 0 To bspCount - 1
			Dim structureTag As Tag = magicMap.Library(structureBSPs.GetValue(structureIndex, 4))
			BSPS(structureIndex) = New BSP(structureTag)
		Next
		Me.SelectBSP(0)
	End Sub
	''' <summary>
	''' Appends one player starting location at the clicked surface point of the selected BSP and
	''' sets its column 2 to 0; RenderItems draws column 2 values 0 and 2 in spawnRed.
	''' </summary>
	Sub AddRed(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim rs As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
		' The owning strip's Tag must hold the click position as a Drawing.Point by the time the
		' item is clicked.
		Dim hitPoint As Point = CType(rs.Owner.Tag, Drawing.Point)
		Dim PlayerLocations As Array = Me.scnrTag("player starting locations")
		' The array AddBlock returns is stored back into the tag and then read again, and only
		' that re-read array is written to, so ulAddBlock names the row just added.
		Me.scnrTag("player starting locations") = Me.scnrTag.Xpe.FieldByName("player starting locations").AddBlock(PlayerLocations, -1)
		PlayerLocations = Me.scnrTag("player starting locations")
		Dim ulAddBlock As Integer = PlayerLocations.GetLength(0) - 1
		Dim ximVector As Vector3 = Me.BSPS(Me.SelectedBSPIndex).GetVector(hitPoint.X, hitPoint.Y)
		PlayerLocations.SetValue(New Single() {ximVector.X, ximVector.Y, ximVector.Z}, ulAddBlock, 0)
		' The S suffix keeps the value a Short; RenderItems compares this column with 0 and 2 for
		' red and with 1 and 3 for blue.
		PlayerLocations.SetValue(0S, ulAddBlock, 2)

	End Sub
	''' <summary>
	''' Same steps as AddRed except column 2 is set to 1, which RenderItems draws in spawnBlue.
	''' </summary>
	Sub AddBlue(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim rs As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
		Dim hitPoint As Point = CType(rs.Owner.Tag, Drawing.Point)

		Dim PlayerLocations As Array = Me.scnrTag("player starting locations")
		Me.scnrTag("player starting locations") = Me.scnrTag.Xpe.FieldByName("player starting locations").AddBlock(PlayerLocations, -1)
		PlayerLocations = Me.scnrTag("player starting locations")
		Dim ulAddBlock As Integer = PlayerLocations.GetLength(0) - 1
		Dim ximVector As Vector3 = Me.BSPS(Me.SelectedBSPIndex).GetVector(hitPoint.X, hitPoint.Y)

		PlayerLocations.SetValue(New Single() {ximVector.X, ximVector.Y, ximVector.Z}, ulAddBlock, 0)
		PlayerLocations.SetValue(1S, ulAddBlock, 2)

	End Sub
	''' <summary>
	''' Adds two netgame flags at the clicked point: a type 6 row (teleport_from) and, half a unit
	''' higher, a type 7 row (teleport_to). Both get the same column 3 id, one that no existing type
	''' 6 or 7 row uses.
	''' </summary>
	Sub AddPair(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim rs As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
		Dim hitPoint As Point = CType(rs.Owner.Tag, Drawing.Point)

		Dim NetGameFlags As Array = Me.scnrTag("netgame flags")
		' highestID ends one above the largest column 3 value among type 6 and 7 rows. Example:
		' with ids 0 and 2 it goes from 0 to 1 on the first row, then from 1 to 3 on the second,
		' so the pair gets id 3; with no teleporters it stays 0.
		Dim highestID As Short = 0
		Dim initialCount As Integer = NetGameFlags.GetLength(0) - 1
		For arrayIndex As Integer = 0 To initialCount
			If NetGameFlags.GetValue(arrayIndex, 2) = 6 Or NetGameFlags.GetValue(arrayIndex, 2) = 7 Then
				If highestID <= NetGameFlags.GetValue(arrayIndex, 3) Then
					highestID = NetGameFlags.GetValue(arrayIndex, 3) + 1
				End If
			End If
		Next


		' The flags block grows twice, once per flag, and is re-read after each AddBlock so that
		' ulAddBlock always points at the newest row.
		Me.scnrTag("netgame flags") = Me.scnrTag.Xpe.FieldByName("netgame flags").AddBlock(NetGameFlags, -1)
		NetGameFlags = Me.scnrTag("netgame flags")
		Dim ulAddBlock As Integer = NetGameFlags.GetLength(0) - 1
		Dim ximVector As Vector3 = Me.BSPS(Me.SelectedBSPIndex).GetVector(hitPoint.X, hitPoint.Y)

		NetGameFlags.SetValue(New Single() {ximVector.X, ximVector.Y, ximVector.Z}, ulAddBlock, 0)

		'=== we add a value of 6 for the spawn point. This corresponds to where a player will hit the teleporter to leave.
		NetGameFlags.SetValue(6S, ulAddBlock, 2)
		NetGameFlags.SetValue(CShort(highestID), ulAddBlock, 3)

		Me.scnrTag("netgame flags") = Me.scnrTag.Xpe.FieldByName("netgame flags").AddBlock(NetGameFlags, -1)
		NetGameFlags = Me.scnrTag("netgame flags")
		ulAddBlock = NetGameFlags.GetLength(0) - 1

		'=== A little above where the actual teleport point is, we need to insert a point for when a player teleports to the area...
		NetGameFlags.SetValue(New Single() {ximVector.X, ximVector.Y, ximVector.Z + 0.5}, ulAddBlock, 0)
		NetGameFlags.SetValue(7S, ulAddBlock, 2)
		NetGameFlags.SetValue(CShort(highestID), ulAddBlock, 3)

	End Sub

	''' <summary>
	''' Rebuilds ScenarioItems from the tag under the same category switches as Render; netgame
	''' flags and netgame equipment are always included. Each call gives the path below the
	''' top-level block it passes in, ending with the case label OccludeItems switches on. For AI,
	''' the encounter rows are walked through squads into move positions or starting locations.
	''' </summary>
	Sub Occlude()
		Me.ScenarioItems.Clear()
		If appSettings.RenderAI Then
			Me.OccludeItems(New String() {"squads", "move positions", "aimove"}, Me.scnrTag("encounters"), Me.scnrTag.Xpe.FieldByName("encounters"))
			Me.OccludeItems(New String() {"squads", "starting locations", "aispawn"}, Me.scnrTag("encounters"), Me.scnrTag.Xpe.FieldByName("encounters"))
		End If

		If appSettings.Scenery Then
			Me.OccludeItems(New String() {"palette"}, Me.scnrTag("scenery"), Me.scnrTag.Xpe.FieldByName("scenery"), Me.scnrTag("scenery palette"))
		End If
		If appSettings.Bipeds Then
			Me.OccludeItems(New String() {"palette"}, Me.scnrTag("bipeds"), Me.scnrTag.Xpe.FieldByName("bipeds"), Me.scnrTag("biped palette"))
		End If
		If appSettings.Vehicles Then
			Me.OccludeItems(New String() {"palette"}, Me.scnrTag("vehicles"), Me.scnrTag.Xpe.FieldByName("vehicles"), Me.scnrTag("vehicle palette"))
		End If
		If appSettings.Equipment Then
			Me.OccludeItems(New String() {"palette"}, Me.scnrTag("equipment"), Me.scnrTag.Xpe.FieldByName("equipment"), Me.scnrTag("equipment palette"))
		End If
		If appSettings.Weapons Then
			Me.OccludeItems(New String() {"palette"}, Me.scnrTag("weapons"), Me.scnrTag.Xpe.FieldByName("weapons"), Me.scnrTag("weapon palette"))
		End If
		If appSettings.Machines Then
			Me.OccludeItems(New String() {"palette"}, Me.scnrTag("machines"), Me.scnrTag.Xpe.FieldByName("machines"), Me.scnrTag("machine palette"))
		End If
		If appSettings.Controls Then
			Me.OccludeItems(New String() {"palette"}, Me.scnrTag("controls"), Me.scnrTag.Xpe.FieldByName("controls"), Me.scnrTag("control palette"))
		End If
		If appSettings.LightFixtures Then
			Me.OccludeItems(New String() {"palette"}, Me.scnrTag("light fixtures"), Me.scnrTag.Xpe.FieldByName("light fixtures"), Me.scnrTag("light fixtures palette"))
		End If
		If appSettings.SoundScenery Then
			Me.OccludeItems(New String() {"palette"}, Me.scnrTag("sound scenery"), Me.scnrTag.Xpe.FieldByName("sound scenery"), Me.scnrTag("sound scenery palette"))
		End If

		If appSettings.RenderSpawn Then
			Me.OccludeItems(New String() {"spawns"}, Me.scnrTag("player starting locations"), Me.scnrTag.Xpe.FieldByName("player starting locations"))
		End If
		Me.OccludeItems(New String() {"flags"}, Me.scnrTag("netgame flags"), Me.scnrTag.Xpe.FieldByName("netgame flags"))
		Me.OccludeItems(New String() {"equipment"}, Me.scnrTag("netgame equipment"), Me.scnrTag.Xpe.FieldByName("netgame equipment"))

	End Sub 'Occlude
	''' <summary>
	''' Walks blocks one name per level. While more than one name is left, the first is a sub-block
	''' column looked up on currentField, and each row's nested array is recursed into with the rest
	''' of the path. The last name is only a label that chooses how leaf rows become renderObjects.
	''' A Nothing block ends that branch without error.
	''' </summary>
	Private Sub OccludeItems(ByVal blocks As String(), ByVal currentBlock As Array, ByVal currentField As Xpe.Field, Optional ByVal palette As Array = Nothing)
		If currentBlock Is Nothing Then
			Exit Sub
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)


		If blocks.Length = 1 Then
			' Field lookups return a column index, and the code treats -1 as absent. Facing falls
			' back from rotation to the two facing names as spelled. The branches below read it as
			' a single value for boxes and equipment but as three values for palette objects.
			Dim position As Integer = currentField("position")
			Dim facing As Integer = currentField("rotation")
			If facing = -1 Then
				facing = currentField("facing:degress")
				If facing = -1 Then
					facing = currentField("facing:degrees")
				End If
			End If
			For fieldindex As Integer = 0 To length - 1

				Select Case fieldname
					Case "spawns", "aimove", "aispawn", "flags"
						'=== here we've got the procedure for rendering any other generic object.
						'== at the moment, we'll just forget the palette parameter 
						Dim objPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim objFacing As Single = currentBlock.GetValue(fieldindex, facing)

						' The matrices combine left to right: the shared box mesh is shrunk to one
						' hundredth, turned by the facing through the roll argument, then moved to
						' the row's position. Every flag row gets a box here, whatever its type.
						Dim objMatrix As Matrix = Matrix.Scaling(0.01F, 0.01F, 0.01F) * (Matrix.RotationYawPitchRoll(0, 0, objFacing) * Matrix.Translation(objPosition))
						Dim objBox As New renderObject()
						objBox.RenderMatrix = objMatrix
						objBox.RenderObject = DirectX.boxMesh
						Me.ScenarioItems.Add(objBox)

					Case "equipment"
						Dim equipmentPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim equipmentFacing As Single = currentBlock.GetValue(fieldindex, facing)

						Dim equipMatrix As Matrix = Matrix.RotationYawPitchRoll(0, 0, equipmentFacing) * Matrix.Translation(equipmentPosition)

						' Column 10 holds a library tag index. That tag's item permutations block
						' must have at least one row, and only the object from the first row's
						' column 2 is used.
						Dim itemRun As Integer = CInt(currentBlock.GetValue(fieldindex, 10))
						If itemRun > -1 Then
							Dim itemRunArray As Array = magicMap.Library(itemRun)("item permutations")
							Dim runLength As Integer = itemRunArray.GetLength(0)
							If runLength > 0 Then
								Dim itemPerms As New renderObject()
								itemPerms.RenderMatrix = equipMatrix
								itemPerms.RenderObject = ReturnObject(CInt(itemRunArray.GetValue(0, 2)))
								Me.ScenarioItems.Add(itemPerms)
							End If
						End If
					Case "palette"
						Dim palettePosition As Integer = currentBlock.GetValue(fieldindex, 0)
						' A palette index of -1 marks a row with no object type; Exit Select skips
						' only this row and the loop continues.
						If palettePosition = -1 Then Exit Select

						Dim actorPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim actorRotation As New Vector3(currentBlock.GetValue(fieldindex, facing)(0), currentBlock.GetValue(fieldindex, facing)(1), currentBlock.GetValue(fieldindex, facing)(2))

						' The stored rotation is mapped as yaw from its second component, pitch
						' from its third and roll from its first. Unlike boxes, palette objects
						' get no scaling.
						Dim actorMatrix As Matrix = (Matrix.RotationYawPitchRoll(actorRotation.Y, actorRotation.Z, actorRotation.X) * Matrix.Translation(actorPosition))
						Dim actorRenderObject As New renderObject()
						actorRenderObject.RenderMatrix = actorMatrix
						actorRenderObject.RenderObject = ReturnObject(CInt(palette.GetValue(palettePosition, 0)))
						Me.ScenarioItems.Add(actorRenderObject)
				End Select
			Next
		Else

			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)

			For fieldindex As Integer = 0 To length - 1
				' currentField(fieldname) gives the column that holds each row's nested array, and
				' FieldByName gives the nested block's field layout for the next level. Example:
				' {"squads","move positions","aimove"} becomes {"move positions","aimove"} for
				' each squad row.
				Dim currentSubBlock As Array = currentBlock.GetValue(fieldindex, currentField(fieldname))

				Dim currentSubField As Xpe.Field = currentField.FieldByName(fieldname)

				OccludeItems(subField, currentSubBlock, currentSubField, palette)

			Next
		End If
	End Sub
	''' <summary>
	''' Draws in this order: the sky, then the selected BSP only, then each enabled category of tag
	''' rows straight from the tag. RenderItems sets the world transform for every item itself.
	''' </summary>
	Sub Render()

		If Not Me.skyModel Is Nothing Then
			Me.skyModel.Render(DirectX.xDevice)
		End If

		Me.BSPS(Me.SelectedBSPIndex).Render(xDevice)


		If appSettings.RenderAI Then
			'=== render the ai items... ===
			Me.RenderItems(New String() {"squads", "move positions", "aimove"}, Me.scnrTag("encounters"), Me.scnrTag.Xpe.FieldByName("encounters"))
			Me.RenderItems(New String() {"squads", "starting locations", "aispawn"}, Me.scnrTag("encounters"), Me.scnrTag.Xpe.FieldByName("encounters"))

		End If

		If appSettings.Scenery Then
			Me.RenderItems(New String() {"palette"}, Me.scnrTag("scenery"), Me.scnrTag.Xpe.FieldByName("scenery"), Me.scnrTag("scenery palette"))
		End If
		If appSettings.Bipeds Then
			Me.RenderItems(New String() {"palette"}, Me.scnrTag("bipeds"), Me.scnrTag.Xpe.FieldByName("bipeds"), Me.scnrTag("biped palette"))
		End If
		If appSettings.Vehicles Then
			Me.RenderItems(New String() {"palette"}, Me.scnrTag("vehicles"), Me.scnrTag.Xpe.FieldByName("vehicles"), Me.scnrTag("vehicle palette"))
		End If
		If appSettings.Equipment Then
			Me.RenderItems(New String() {"palette"}, Me.scnrTag("equipment"), Me.scnrTag.Xpe.FieldByName("equipment"), Me.scnrTag("equipment palette"))
		End If
		If appSettings.Weapons Then
			Me.RenderItems(New String() {"palette"}, Me.scnrTag("weapons"), Me.scnrTag.Xpe.FieldByName("weapons"), Me.scnrTag("weapon palette"))
		End If
		If appSettings.Machines Then
			Me.RenderItems(New String() {"palette"}, Me.scnrTag("machines"), Me.scnrTag.Xpe.FieldByName("machines"), Me.scnrTag("machine palette"))
		End If
		If appSettings.Controls Then
			Me.RenderItems(New String() {"palette"}, Me.scnrTag("controls"), Me.scnrTag.Xpe.FieldByName("controls"), Me.scnrTag("control palette"))
		End If
		If appSettings.LightFixtures Then
			Me.RenderItems(New String() {"palette"}, Me.scnrTag("light fixtures"), Me.scnrTag.Xpe.FieldByName("light fixtures"), Me.scnrTag("light fixtures palette"))
		End If
		If appSettings.SoundScenery Then
			Me.RenderItems(New String() {"palette"}, Me.scnrTag("sound scenery"), Me.scnrTag.Xpe.FieldByName("sound scenery"), Me.scnrTag("sound scenery palette"))
		End If


		'=== render the spawn points... ===
		If appSettings.RenderSpawn Then
			Me.RenderItems(New String() {"spawns"}, Me.scnrTag("player starting locations"), Me.scnrTag.Xpe.FieldByName("player starting locations"))
		End If

		'=== and now render the netgame flags and equipment. If these are selected...
		Me.RenderItems(New String() {"flags"}, Me.scnrTag("netgame flags"), Me.scnrTag.Xpe.FieldByName("netgame flags"))
		Me.RenderItems(New String() {"equipment"}, Me.scnrTag("netgame equipment"), Me.scnrTag.Xpe.FieldByName("netgame equipment"))

	End Sub
	''' <summary>
	''' Walks the same path as OccludeItems, but draws each leaf row at once: its world matrix goes
	''' to the device, and then either RenderBox runs with a category color or the object's own
	''' Render is called.
	''' </summary>
	Private Sub RenderItems(ByVal blocks As String(), ByVal currentBlock As Array, ByVal currentField As Xpe.Field, Optional ByVal palette As Array = Nothing)
		If currentBlock Is Nothing Then
			Exit Sub
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)
		If blocks.Length = 1 Then
			Dim position As Integer = currentField("position")
			Dim facing As Integer = currentField("rotation")
			If facing = -1 Then
				facing = currentField("facing:degress")
				If facing = -1 Then
					facing = currentField("facing:degrees")
				End If
			End If
			For fieldindex As Integer = 0 To length - 1

				Select Case fieldname
					Case "spawns"
						Dim objPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim objFacing As Single = currentBlock.GetValue(fieldindex, facing)

						Dim objMatrix As Matrix = Matrix.Scaling(0.01F, 0.01F, 0.01F) * (Matrix.RotationYawPitchRoll(0, 0, objFacing) * Matrix.Translation(objPosition))

						xDevice.SetTransform(TransformState.World, objMatrix)

						Dim bColor As Drawing.Color = appSettings.spawnDefault

						' Column 2 chooses the spawn color: 0 or 2 gives red, 1 or 3 gives blue,
						' and any other value keeps spawnDefault.
						Select Case currentBlock.GetValue(fieldindex, 2)
							Case 0, 2
								bColor = appSettings.spawnRed
							Case 1, 3
								bColor = appSettings.spawnBlue
						End Select

						RenderBox(bColor)
					Case "aimove"
						Dim objPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim objFacing As Single = currentBlock.GetValue(fieldindex, facing)

						Dim objMatrix As Matrix = Matrix.Scaling(0.01F, 0.01F, 0.01F) * (Matrix.RotationYawPitchRoll(0, 0, objFacing) * Matrix.Translation(objPosition))

						xDevice.SetTransform(TransformState.World, objMatrix)

						RenderBox(appSettings.AIMove)
					Case "aispawn"
						Dim objPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim objFacing As Single = currentBlock.GetValue(fieldindex, facing)

						Dim objMatrix As Matrix = Matrix.Scaling(0.01F, 0.01F, 0.01F) * (Matrix.RotationYawPitchRoll(0, 0, objFacing) * Matrix.Translation(objPosition))

						xDevice.SetTransform(TransformState.World, objMatrix)

						RenderBox(appSettings.AISpawn)
					Case "flags"
						Dim objPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim objFacing As Single = currentBlock.GetValue(fieldindex, facing)

						Dim objMatrix As Matrix = Matrix.Scaling(0.01F, 0.01F, 0.01F) * (Matrix.RotationYawPitchRoll(0, 0, objFacing) * Matrix.Translation(objPosition))

						xDevice.SetTransform(TransformState.World, objMatrix)

						' Only CTF, KOTH, oddball, race and teleport flags are drawn, each behind
						' its own switch. Other netflags types, such as player_spawn or
						' vegas_bank, set a transform and draw nothing.
						Select Case currentBlock.GetValue(fieldindex, 2)
							Case netflags.ctf_flag, netflags.ctf_vehicle
								If appSettings.RenderCTF Then
									RenderBox(appSettings.CTF)
								End If
							Case netflags.hill_flag
								If appSettings.RenderKOTH Then
									RenderBox(appSettings.KOTH)
								End If
							Case netflags.oddball_ball_spawn
								If appSettings.RenderOddball Then
									RenderBox(appSettings.Oddball)
								End If
							Case netflags.race_track, netflags.race_vehicle
								If appSettings.RenderRace Then
									RenderBox(appSettings.Race)
								End If
							Case netflags.teleport_from, netflags.teleport_to
								If appSettings.RenderTeleport Then
									RenderBox(appSettings.Teleport)
								End If
						End Select
					Case "equipment"
						Dim equipmentPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim equipmentFacing As Single = currentBlock.GetValue(fieldindex, facing)

						Dim equipMatrix As Matrix = Matrix.RotationYawPitchRoll(0, 0, equipmentFacing) * Matrix.Translation(equipmentPosition)

						xDevice.SetTransform(TransformState.World, equipMatrix)

						' The same lookup as in OccludeItems: column 10 is a library tag index and
						' only the first permutation is drawn. A -1 index or an empty permutation
						' block draws nothing.
						Dim itemRun As Integer = CInt(currentBlock.GetValue(fieldindex, 10))
						If itemRun > -1 Then
							Dim itemRunArray As Array = magicMap.Library(itemRun)("item permutations")
							Dim runLength As Integer = itemRunArray.GetLength(0)
							If runLength > 0 Then
								ReturnObject(CInt(itemRunArray.GetValue(0, 2))).Render(xDevice)
							End If
						End If
					Case "palette"
						Dim palettePosition As Integer = currentBlock.GetValue(fieldindex, 0)
						If palettePosition = -1 Then Exit Select

						Dim actorPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim actorRotation As New Vector3(currentBlock.GetValue(fieldindex, facing)(0), currentBlock.GetValue(fieldindex, facing)(1), currentBlock.GetValue(fieldindex, facing)(2))

						Dim actorMatrix As Matrix = (Matrix.RotationYawPitchRoll(actorRotation.Y, actorRotation.Z, actorRotation.X) * Matrix.Translation(actorPosition))
						xDevice.SetTransform(TransformState.World, actorMatrix)
						' Column 0 of the palette row holds the library tag index of the object's
						' type, and the result of ReturnObject for that index is drawn under the
						' matrix just set.
						ReturnObject(CInt(palette.GetValue(palettePosition, 0))).Render(xDevice)
				End Select
			Next
		Else

			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)

			For fieldindex As Integer = 0 To length - 1
				Dim currentSubBlock As Array = currentBlock.GetValue(fieldindex, currentField(fieldname))

				Dim currentSubField As Xpe.Field = currentField.FieldByName(fieldname)

				RenderItems(subField, currentSubBlock, currentSubField, palette)

			Next
		End If
	End Sub
	''' <summary>
	''' Draws the shared box mesh in one color under whatever world transform the caller set. Only
	''' the translation row (M41 to M43) is read back for culling, so the frustum test uses the box
	''' bounds moved to the item's position but neither scaled nor turned. The color goes to the
	''' effect as pointColor, drawn with technique boxMesh, pass 0 and subset 0.
	''' </summary>
	Shared Sub RenderBox(ByVal pColor As Drawing.Color)
		Dim objPosition As New Vector3(xDevice.GetTransform(TransformState.World).M41, xDevice.GetTransform(TransformState.World).M42, xDevice.GetTransform(TransformState.World).M43)
		If DirectX.BoxInFrustum(DirectX.bBox_Max + objPosition, DirectX.bBox_Min + objPosition) = True Then
			shaderEffect.SetValue("pointColor", New SlimDX.Color4(pColor))
			shaderEffect.Technique = "boxMesh"
			' DoNotSaveState tells the effect not to save and restore device state around Begin
			' and End, so state it changes stays on the device afterwards.
			shaderEffect.Begin(FX.DoNotSaveState)
			shaderEffect.BeginPass(0)
			DirectX.boxMesh.DrawSubset(0)
			shaderEffect.EndPass()
			shaderEffect.End()
		End If
	End Sub

	''' <summary>
	''' Makes Index the active BSP and moves the camera to that BSP's vCenter, then raises
	''' Camera.Update. Index must lie inside BSPS.
	''' </summary>
	Sub SelectBSP(ByVal Index As Integer)
		Me.SelectedBSPIndex = Index
		DirectX.Camera.Position = Me.BSPS(Index).vCenter
		DirectX.Camera.Update = True
	End Sub

	''' <summary>
	''' Form the current mouse location, let's select objects...
	''' </summary>
	Sub SelectObject(ByVal pX As Integer, ByVal pY As Integer)
		' objDistance receives each hit distance and closestDistance keeps the smallest. Both
		' start at Single.MaxValue so the first hit always wins, and both go ByRef to every
		' SelectItems call, so the nearest item across all categories is chosen. bName and hIndex
		' stay Nothing unless something is hit.
		Dim objDistance As Single = Single.MaxValue
		Dim closestDistance As Single = Single.MaxValue
		Dim bName As String() = Nothing
		Dim hIndex As Integer() = Nothing

		If appSettings.RenderAI Then
			' Unlike the Render paths, these paths begin with the top-level block name, because
			' SelectItems keeps the whole path as the selection's blockName; the last name is the
			' case label.
			Me.SelectItems(New String() {"encounters", "squads", "move positions", "ai"}, Nothing, Me.scnrTag("encounters"), Me.scnrTag.Xpe.FieldByName("encounters"), Nothing, New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
			Me.SelectItems(New String() {"encounters", "squads", "starting locations", "ai"}, Nothing, Me.scnrTag("encounters"), Me.scnrTag.Xpe.FieldByName("encounters"), Nothing, New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If

		If appSettings.Scenery Then
			Me.SelectItems(New String() {"scenery", "palette"}, Nothing, Me.scnrTag("scenery"), Me.scnrTag.Xpe.FieldByName("scenery"), Me.scnrTag("scenery palette"), New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If
		If appSettings.Bipeds Then
			Me.SelectItems(New String() {"bipeds", "palette"}, Nothing, Me.scnrTag("bipeds"), Me.scnrTag.Xpe.FieldByName("bipeds"), Me.scnrTag("biped palette"), New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If
		If appSettings.Vehicles Then
			Me.SelectItems(New String() {"vehicles", "palette"}, Nothing, Me.scnrTag("vehicles"), Me.scnrTag.Xpe.FieldByName("vehicles"), Me.scnrTag("vehicle palette"), New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If
		If appSettings.Equipment Then
			Me.SelectItems(New String() {"equipment", "palette"}, Nothing, Me.scnrTag("equipment"), Me.scnrTag.Xpe.FieldByName("equipment"), Me.scnrTag("equipment palette"), New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If
		If appSettings.Weapons Then
			Me.SelectItems(New String() {"weapons", "palette"}, Nothing, Me.scnrTag("weapons"), Me.scnrTag.Xpe.FieldByName("weapons"), Me.scnrTag("weapon palette"), New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If
		If appSettings.Machines Then
			Me.SelectItems(New String() {"machines", "palette"}, Nothing, Me.scnrTag("machines"), Me.scnrTag.Xpe.FieldByName("machines"), Me.scnrTag("machine palette"), New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If
		If appSettings.Controls Then
			Me.SelectItems(New String() {"controls", "palette"}, Nothing, Me.scnrTag("controls"), Me.scnrTag.Xpe.FieldByName("controls"), Me.scnrTag("control palette"), New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If
		If appSettings.LightFixtures Then
			Me.SelectItems(New String() {"light fixtures", "palette"}, Nothing, Me.scnrTag("light fixtures"), Me.scnrTag.Xpe.FieldByName("light fixtures"), Me.scnrTag("light fixtures palette"), New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If
		If appSettings.SoundScenery Then
			Me.SelectItems(New String() {"sound scenery", "palette"}, Nothing, Me.scnrTag("sound scenery"), Me.scnrTag.Xpe.FieldByName("sound scenery"), Me.scnrTag("sound scenery palette"), New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If

		If appSettings.RenderSpawn Then
			Me.SelectItems(New String() {"player starting locations", "spawns"}, Nothing, Me.scnrTag("player starting locations"), Me.scnrTag.Xpe.FieldByName("player starting locations"), Nothing, New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		End If

		Me.SelectItems(New String() {"netgame flags", "flags"}, Nothing, Me.scnrTag("netgame flags"), Me.scnrTag.Xpe.FieldByName("netgame flags"), Nothing, New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)
		Me.SelectItems(New String() {"netgame equipment", "equipment"}, Nothing, Me.scnrTag("netgame equipment"), Me.scnrTag.Xpe.FieldByName("netgame equipment"), Nothing, New Point(pX, pY), Nothing, bName, hIndex, objDistance, closestDistance)

		' When nothing in any category was hit, the selection is cleared entirely.
		If hIndex Is Nothing = False Then

			' SelectedObject is a structure field, so these assignments and Deselect change the
			' stored value in place; if it became a property, they would no longer update the
			' stored selection.
			Me.SelectedObject.blockName = bName
			Me.selectedObject.hitIndex = hIndex
			' Only the listed top-level blocks get an Extension. A selection in encounters, player
			' starting locations, netgame flags or the equipment block gets Nothing, which leaves
			' Change Object disabled in CreateContext.
			Select Case Me.SelectedObject.blockName(0)
				Case "scenery"
					Me.SelectedObject.Extension = "scenery"
				Case "bipeds"
					Me.SelectedObject.Extension = "biped"
				Case "vehicles"
					Me.SelectedObject.Extension = "vehicle"
				Case "netgame equipment"
					Me.SelectedObject.Extension = "item_collection"
				Case "weapons"
					Me.SelectedObject.Extension = "weapon"
				Case "machines"
					Me.SelectedObject.Extension = "device_machine"
				Case "controls"
					Me.SelectedObject.Extension = "device_control"
				Case "light fixtures"
					Me.SelectedObject.Extension = "device_light_fixture"
				Case "sound scenery"
					Me.SelectedObject.Extension = "sound_scenery"
				Case Else
					Me.SelectedObject.Extension = Nothing
			End Select
		Else
			Me.SelectedObject.Deselect()
		End If

	End Sub 'SelectObject

	''' <summary>
	''' Builds a fresh menu on each call. Copy and Delete are enabled only with a selection, and
	''' Change only when the selection has an Extension. The add and swap handlers read the click
	''' point from the strip's Tag, so the caller must store it there before an item is clicked.
	''' </summary>
	Function CreateContext() As ContextMenuStrip
		Dim cmMain As New ContextMenuStrip

		' AddObject is overloaded; the EventHandler delegate binds the overload that takes sender
		' and e, not the private one that places a known tag.
		cmMain.Items.Add("Add Object", Nothing, New EventHandler(AddressOf AddObject))
		cmMain.Items.Add("Add Red Spawn", Nothing, AddressOf AddRed)
		cmMain.Items.Add("Add Blue Spawn", Nothing, AddressOf AddBlue)
		cmMain.Items.Add("Add Teleporter Pair", Nothing, AddressOf AddPair)

		cmMain.Items.Add(New ToolStripSeparator)

		If Not Me.SelectedObject.blockName Is Nothing Then
			' CopyObject, DeleteObject and Change take no parameters, so binding them to
			' EventHandler relies on VB's relaxed delegate conversion.
			cmMain.Items.Add("Copy Object", Nothing, New EventHandler(AddressOf CopyObject))
			cmMain.Items.Add("Delete Object", Nothing, New EventHandler(AddressOf DeleteObject))
		Else
			Dim ToolStripMenuItem01 As New ToolStripMenuItem("Copy Object")
			ToolStripMenuItem01.Enabled = False
			Dim ToolStripMenuItem02 As New ToolStripMenuItem("Delete Object")
			ToolStripMenuItem02.Enabled = False
			cmMain.Items.Add(ToolStripMenuItem01)
			cmMain.Items.Add(ToolStripMenuItem02)
		End If

		cmMain.Items.Add(New ToolStripSeparator)


		If Not Me.SelectedObject.Extension Is Nothing Then
			cmMain.Items.Add("Change Object", Nothing, New EventHandler(AddressOf Change))
		Else
			Dim ToolStripMenuItem As New ToolStripMenuItem("Change Object")
			ToolStripMenuItem.Enabled = False
			cmMain.Items.Add(ToolStripMenuItem)
		End If

		cmMain.Items.Add(New ToolStripSeparator)
		cmMain.Items.Add("Swap Shader", Nothing, AddressOf SwapShader)

		Return cmMain
	End Function

	''' <summary>
	''' Lets the user pick a shader tag file under XboxTagFolder and assigns it to the BSP surface
	''' under the clicked point. The chosen path without its extension, and the FourCC found from
	''' that extension, go to GetDependencyTag together with both tag folders, and the library index
	''' it returns is handed to SetShader.
	''' </summary>
	Sub SwapShader(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim rs As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
		Dim hitPoint As Point = CType(rs.Owner.Tag, Drawing.Point)
		Dim tagForm As New frmTag()
		DisplayTreeDB(tagForm.trvTags, My.Computer.FileSystem.GetFiles(appSettings.XboxTagFolder, FileIO.SearchOption.SearchAllSubDirectories, "*.shader*"))
		If tagForm.ShowDialog() = DialogResult.OK Then


			Dim tagPath As String() = New String(1) {}
			tagPath(0) = tagForm.trvTags.SelectedNode.FullPath.Replace(IO.Path.GetExtension(tagForm.trvTags.SelectedNode.FullPath), "")
			tagPath(1) = cxpe.FromExtension(IO.Path.GetExtension(tagForm.trvTags.SelectedNode.FullPath).Replace(".", "")).FourCC

			Dim tagIndex As Integer = magicMap.Library.GetDependencyTag(tagPath(0), tagPath(1), appSettings.XboxTagFolder, appSettings.CETagFolder)

			Me.BSPS(Me.SelectedBSPIndex).SetShader(hitPoint.X, hitPoint.Y, tagIndex)

		End If
	End Sub 'SwapShader

	''' <summary>
	''' Walks the same path as RenderItems, with two more pieces of state: hierarchy, the full path
	''' including the top-level name, fixed on the first call, and hitIndex, the row indices chosen
	''' so far. Each leaf row the mouse ray hits nearer than closestDistance replaces bName and
	''' hIndex. Example: for {"encounters","squads","starting locations","ai"}, a hit on location 5
	''' of squad 0 of encounter 2 yields {2, 0, 5}.
	''' </summary>
	Private Sub SelectItems(ByVal blocks As String(), ByVal hierarchy As String(), ByVal currentBlock As Array, ByVal currentField As Xpe.Field, ByVal palette As Array, ByVal hitPoint As Point, ByVal hitIndex As Integer(), ByRef bName As String(), ByRef hIndex As Integer(), ByRef currentDistance As Single, ByRef closestDistance As Single)
		If currentBlock Is Nothing Then
			Exit Sub
		End If

		' The first call passes hierarchy as Nothing. The full path is kept as hierarchy and its
		' first name is dropped, because currentBlock already is that top-level block. Recursive
		' calls pass hierarchy on, so this runs once per search.
		If hierarchy Is Nothing Then
			hierarchy = blocks

			' CreateInstance returns Array, and assigning it to String() is an implicit narrowing
			' conversion, as is the late-bound indexing elsewhere, so this file needs Option
			' Strict Off.
			Dim newblocks As String() = Array.CreateInstance(GetType(String), blocks.Length - 1)
			System.Array.Copy(blocks, 1, newblocks, 0, newblocks.Length)

			blocks = newblocks
		End If


		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)

		If blocks.Length = 1 Then
			Dim position As Integer = currentField("position")
			Dim facing As Integer = currentField("rotation")
			If facing = -1 Then
				facing = currentField("facing:degress")
				If facing = -1 Then
					facing = currentField("facing:degrees")
				End If
			End If
			For fieldindex As Integer = 0 To length - 1

				' Extends the row path by this row: with no earlier indices it is just
				' {fieldindex}, otherwise a copy one longer with fieldindex last, so sibling rows
				' never share an array.
				Dim newhitIndex As Integer() = If(hitIndex Is Nothing, New Integer() {fieldindex}, Array.CreateInstance(GetType(Integer), hitIndex.Length + 1))

				If Not hitIndex Is Nothing Then
					System.Array.Copy(hitIndex, newhitIndex, hitIndex.Length)
					newhitIndex(newhitIndex.Length - 1) = fieldindex
				End If


				Dim vMouse As New Vector3(CSng(hitPoint.X), CSng(hitPoint.Y), 0)

				Dim vFar As New Vector3(hitPoint.X, hitPoint.Y, xDevice.Viewport.MaxZ)

				Select Case fieldname
					Case "spawns", "ai"
						'=== here we've got the procedure for rendering any other generic object.
						'== at the moment, we'll just forget the palette parameter 
						Dim objPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim objFacing As Single = currentBlock.GetValue(fieldindex, facing)

						Dim objMatrix As Matrix = Matrix.Scaling(0.01F, 0.01F, 0.01F) * (Matrix.RotationYawPitchRoll(0, 0, objFacing) * Matrix.Translation(objPosition))

						' The click point and the item's matrix go to CreateRay, and the shared
						' box mesh is tested against the resulting ray. Intersects writes the hit
						' distance into currentDistance, the ByRef variable shared across all
						' calls.
						Dim rayView As Ray = DirectX.CreateRay(objMatrix, hitPoint.X, hitPoint.Y)

						If DirectX.boxMesh.Intersects(rayView, currentDistance) Then
							If currentDistance < closestDistance Then
								closestDistance = currentDistance
								bName = hierarchy
								hIndex = newhitIndex
							End If
						End If

					Case "flags"
						Dim objPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim objFacing As Single = currentBlock.GetValue(fieldindex, facing)

						Dim objMatrix As Matrix = Matrix.Scaling(0.01F, 0.01F, 0.01F) * (Matrix.RotationYawPitchRoll(0, 0, objFacing) * Matrix.Translation(objPosition))

						Dim rayView As Ray = DirectX.CreateRay(objMatrix, hitPoint.X, hitPoint.Y)

						' The flag types and switches match those in RenderItems, so a flag type
						' that is not drawn cannot be picked.
						Select Case currentBlock.GetValue(fieldindex, 2)
							Case netflags.ctf_flag, netflags.ctf_vehicle
								If appSettings.RenderCTF Then
									If DirectX.boxMesh.Intersects(rayView, currentDistance) Then
										If currentDistance < closestDistance Then
											closestDistance = currentDistance
											bName = hierarchy
											hIndex = newhitIndex
										End If
									End If
								End If
							Case netflags.hill_flag
								If appSettings.RenderKOTH Then
									If DirectX.boxMesh.Intersects(rayView, currentDistance) Then
										If currentDistance < closestDistance Then
											closestDistance = currentDistance
											bName = hierarchy
											hIndex = newhitIndex
										End If
									End If
								End If
							Case netflags.oddball_ball_spawn
								If appSettings.RenderOddball Then
									If DirectX.boxMesh.Intersects(rayView, currentDistance) Then
										If currentDistance < closestDistance Then
											closestDistance = currentDistance
											bName = hierarchy
											hIndex = newhitIndex
										End If
									End If
								End If
							Case netflags.race_track, netflags.race_vehicle
								If appSettings.RenderRace Then
									If DirectX.boxMesh.Intersects(rayView, currentDistance) Then
										If currentDistance < closestDistance Then
											closestDistance = currentDistance
											bName = hierarchy
											hIndex = newhitIndex
										End If
									End If
								End If
							Case netflags.teleport_from, netflags.teleport_to
								If appSettings.RenderTeleport Then
									If DirectX.boxMesh.Intersects(rayView, currentDistance) Then
										If currentDistance < closestDistance Then
											closestDistance = currentDistance
											bName = hierarchy
											hIndex = newhitIndex
										End If
									End If
								End If
						End Select

					Case "equipment"
						Dim equipmentPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim equipmentFacing As Single = currentBlock.GetValue(fieldindex, facing)

						Dim equipMatrix As Matrix = Matrix.RotationYawPitchRoll(0, 0, equipmentFacing) * Matrix.Translation(equipmentPosition)

						Dim itemRun As Integer = CInt(currentBlock.GetValue(fieldindex, 10))
						If itemRun > -1 Then
							Dim itemRunArray As Array = magicMap.Library(itemRun)("item permutations")
							Dim runLength As Integer = itemRunArray.GetLength(0)
							If runLength > 0 Then
								' Equipment and palette objects are tested with their own
								' Intercept, against a matrix built as in RenderItems, not with
								' the box mesh.
								If ReturnObject(CInt(itemRunArray.GetValue(0, 2))).Intercept(hitPoint.X, hitPoint.Y, equipMatrix, currentDistance) Then
									If currentDistance < closestDistance Then
										closestDistance = currentDistance
										bName = hierarchy
										hIndex = newhitIndex
									End If
								End If
							End If
						End If
					Case "palette"
						Dim palettePosition As Integer = currentBlock.GetValue(fieldindex, 0)
						If palettePosition = -1 Then Exit Select

						Dim actorPosition As New Vector3(currentBlock.GetValue(fieldindex, position)(0), currentBlock.GetValue(fieldindex, position)(1), currentBlock.GetValue(fieldindex, position)(2))
						Dim actorRotation As New Vector3(currentBlock.GetValue(fieldindex, facing)(0), currentBlock.GetValue(fieldindex, facing)(1), currentBlock.GetValue(fieldindex, facing)(2))

						Dim actorMatrix As Matrix = Matrix.RotationYawPitchRoll(actorRotation.Y, actorRotation.Z, actorRotation.X) * Matrix.Translation(actorPosition)

						If ReturnObject(CInt(palette.GetValue(palettePosition, 0))).Intercept(hitPoint.X, hitPoint.Y, actorMatrix, currentDistance) Then
							If currentDistance < closestDistance Then
								closestDistance = currentDistance
								bName = hierarchy
								hIndex = newhitIndex
							End If
						End If
				End Select
			Next
		Else

			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)

			' Each row of the current block is descended into with the path shortened by one name
			' and the row index appended to hitIndex.
			For fieldindex As Integer = 0 To length - 1
				Dim currentSubBlock As Array = currentBlock.GetValue(fieldindex, currentField(fieldname))

				Dim currentSubField As Xpe.Field = currentField.FieldByName(fieldname)

				Dim newhitIndex As Integer() = If(hitIndex Is Nothing, New Integer() {fieldindex}, Array.CreateInstance(GetType(Integer), hitIndex.Length + 1))

				If Not hitIndex Is Nothing Then
					System.Array.Copy(hitIndex, newhitIndex, hitIndex.Length)
					newhitIndex(newhitIndex.Length - 1) = fieldindex
				End If

				SelectItems(subField, hierarchy, currentSubBlock, currentSubField, palette, hitPoint, newhitIndex, bName, hIndex, currentDistance, closestDistance)

			Next
		End If
	End Sub
	''' <summary>
	''' When dropping an object on the map, we add a index of what we want to add.
	''' </summary>
	''' <param name="tagIndex">index of the tag in the library</param>
	Sub DropObject(ByVal tagIndex As Integer, ByVal pX As Integer, pY As Integer)

		' The dropped tag's extension chooses the scenario block and palette pair. Item
		' collections go to netgame equipment, which has no palette, and any other extension only
		' prints a console message.
		Dim Tag As Tag = magicMap.Library(tagIndex)
		Select Case Tag.Xpe.Extension
			Case "scenery"
				AddObject("scenery", "scenery palette", tagIndex, pX, pY)
			Case "biped"
				AddObject("bipeds", "biped palette", tagIndex, pX, pY)
			Case "vehicle"
				Me.AddObject("vehicles", "vehicle palette", tagIndex, pX, pY)
			Case "equipment"
				Me.AddObject("equipment", "equipment palette", tagIndex, pX, pY)
			Case "weapon"
				Me.AddObject("weapons", "weapon palette", tagIndex, pX, pY)
			Case "device_machine"
				Me.AddObject("machines", "machine palette", tagIndex, pX, pY)
			Case "device_control"
				Me.AddObject("controls", "control palette", tagIndex, pX, pY)
			Case "device_light_fixture"
				Me.AddObject("light fixtures", "light fixtures palette", tagIndex, pX, pY)
			Case "sound_scenery"
				Me.AddObject("sound scenery", "sound scenery palette", tagIndex, pX, pY)
			Case "item_collection"
				' PY names the same parameter as pY, because VB identifiers are not
				' case-sensitive.
				Me.AddCollection("netgame equipment", tagIndex, pX, PY)
			Case Else
				ConsoleMessage("Not a valid tag to drop.")
		End Select


	End Sub

	''' <summary>
	''' Appends a netgame equipment row and fills only two columns: column 8 gets the point under
	''' the click on the selected BSP, and column 10 gets the tag index, the column that
	''' OccludeItems, RenderItems and SelectItems read for this block.
	''' </summary>
	Private Sub AddCollection(ByVal blockName As String, ByVal tagIndex As Integer, ByVal pX As Integer, ByVal pY As Integer)
		Dim netgame_equipment As Array = Me.scnrTag(blockName)
		Me.scnrTag(blockName) = Me.scnrTag.Xpe.FieldByName(blockName).AddBlock(netgame_equipment, -1)
		netgame_equipment = Me.scnrTag(blockName)

		Dim newPalette As Integer = netgame_equipment.GetLength(0) - 1
		Dim ximitemposition As Vector3 = Me.BSPS(Me.SelectedBSPIndex).GetVector(pX, pY)
		netgame_equipment.SetValue(New Single() {ximitemposition.X, ximitemposition.Y, ximitemposition.Z}, newPalette, 8)
		netgame_equipment.SetValue(tagIndex, newPalette, 10)
	End Sub


	''' <summary>
	''' For each particular gametypes groups, e.g. scenery, bipeds, vehicles, etc. there is a palette index that defines where the actual tag resides. 
	''' There is also a block of each type of object that defines the location and rotation of each object
	''' This routine tests for the palette entry in each type, and adds an object from the palette.
	''' </summary>
	''' <param name="blockName">the block of typed objects we want to add to. E.g. scenery, vehicle, biped, etc.</param>
	''' <param name="paletteName">the corresponding palette block. E.g. scenery palette, vehicle palette, biped palette, etc.</param>
	''' <param name="tagIndex">a hack to communicate the tag reference in this block, index of the tag in the library</param>
	''' <remarks>this function is better used elsewhere, but we can't easily pass parameters to the right handler :( This 
	''' should literally be converted to a drop routine.</remarks>
	Private Sub AddObject(ByVal blockName As String, ByVal paletteName As String, ByVal tagIndex As Integer, ByVal pX As Integer, ByVal pY As Integer)
		'=== when we want to add an object, the code should find the index of the appropriate palette that contains the object. 
		'=== and if it doesn't exist, the code should add the tag in question to the appropriate palette in question.
		Dim dropTag As String = magicMap.Library.GetName(tagIndex).Trim(ControlChars.NullChar)

		' Reuses the palette row that already names this tag if there is one, otherwise appends
		' one, then places a new object row that points at it. The dropped tag's library name,
		' with null characters trimmed from both ends, is the key compared against names already
		' in the palette.
		Dim paletteIndex As Integer = CType(scnrTag.Item(paletteName), Array).GetLength(0) - 1

		' IsInObje and ObjeIndex run the same scan; if several rows share the name, ObjeIndex
		' returns the first.
		If IsInObje(paletteName, dropTag) = False Then
			paletteIndex = AddToPalette(paletteName, tagIndex)
		Else
			paletteIndex = ObjeIndex(paletteName, dropTag)
		End If
		AddToBlock(blockName, paletteIndex, pX, pY)
	End Sub

	''' <summary>
	''' Linear scan of column 0 across the palette rows. Rows holding -1 are skipped, and the first
	''' row whose library tag name equals dropTag exactly returns True; an empty palette returns
	''' False.
	''' </summary>
	Private Function IsInObje(ByVal paletteName As String, ByVal dropTag As String) As Boolean
		Dim scenPalette As Array = Me.scnrTag(paletteName)
		Dim objeCount As Integer = scenPalette.GetLength(0)

		'=== try find an existing instance of the object in the palette.
		For paletteIndex As Integer = 0 To objeCount - 1
			Dim scenTag As Integer = CInt(scenPalette.GetValue(paletteIndex, 0))
			If scenTag > -1 Then
				If magicMap.Library(scenTag).Name = dropTag Then
					Return True
				End If
			End If
		Next
		Return False
	End Function


	''' <summary>
	''' Same scan as IsInObje, but returns the row index of the first match, or -1 when nothing
	''' matches.
	''' </summary>
	Private Function ObjeIndex(ByVal paletteName As String, ByVal dropTag As String) As Integer
		Dim scenPalette As Array = Me.scnrTag(paletteName)
		Dim objeCount As Integer = scenPalette.GetLength(0)

		'=== try find an existing instance of the object in the palette.
		For paletteIndex As Integer = 0 To objeCount - 1
			Dim scenTag As Integer = CInt(scenPalette.GetValue(paletteIndex, 0))
			If scenTag > -1 Then
				If magicMap.Library(scenTag).Name = dropTag Then
					Return paletteIndex
				End If
			End If
		Next
		Return -1
	End Function


	''' <summary>
	''' Adds an object to the palette – the index doesn't much matter, but we don't allow duplicate entries. 
	''' </summary>
	''' <returns>The palette index for later use in the add to palette function</returns>
	Private Function AddToPalette(ByVal PaletteName As String, ByVal tagIndex As Integer) As Integer
		' Appends a row, writes the library tag index into column 0, which IsInObje, ObjeIndex and
		' the palette render path read, and returns the new row's index. Example: a palette of 3
		' rows grows to 4, and 3 is returned.
		Dim scenPalette As Array = Me.scnrTag(PaletteName)
		Me.scnrTag(PaletteName) = Me.scnrTag.Xpe.FieldByName(PaletteName).AddBlock(scenPalette, -1)
		scenPalette = Me.scnrTag(PaletteName)
		Dim newPalette As Integer = scenPalette.GetLength(0) - 1
		scenPalette.SetValue(tagIndex, newPalette, 0)
		Return newPalette
	End Function


	''' <summary>
	''' Drops an object (to a scenario structure) from the palette 
	''' </summary>
	Private Sub AddToBlock(ByVal blockName As String, ByVal paletteIndex As Integer, ByVal pX As Integer, ByVal pY As Integer)
		' Appends an object row: column 0 gets the palette index as a Short, column 1 gets -1, and
		' column 4 gets the surface point under the click on the selected BSP. The render and
		' select paths read the palette index from column 0, so it must name an existing palette
		' row.
		Dim scenObject As Array = Me.scnrTag(blockName)
		Me.scnrTag(blockName) = Me.scnrTag.Xpe.FieldByName(blockName).AddBlock(scenObject, -1)
		scenObject = Me.scnrTag(blockName)
		Dim newObject As Integer = scenObject.GetLength(0) - 1
		scenObject.SetValue(CType(paletteIndex, Short), newObject, 0)
		scenObject.SetValue(-1S, newObject, 1)
		Dim ximitemposition As Vector3 = Me.BSPS(Me.SelectedBSPIndex).GetVector(pX, pY)
		scenObject.SetValue(New Single() {ximitemposition.X, ximitemposition.Y, ximitemposition.Z}, newObject, 4)
	End Sub

	''' <summary>
	''' Needs a selection. Splits the stored path into the top-level block, fetched from the tag,
	''' and the rest, then hands both to CopyBlock with the row path.
	''' </summary>
	Sub CopyObject()
		If Not Me.SelectedObject.blockName Is Nothing Then
			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To SelectedObject.blockName.Length - 2) {}
			System.Array.Copy(SelectedObject.blockName, 1, subField, 0, subField.Length)

			' Passing the tag's indexed property to CopyBlock's ByRef parameter makes VB assign
			' the possibly replaced array back into the tag when CopyBlock returns.
			CopyBlock(subField, Me.scnrTag(Me.SelectedObject.blockName(0)), Me.scnrTag.Xpe.FieldByName(SelectedObject.blockName(0)), Me.scnrTag(SelectedObject.Extension), Me.selectedObject.hitIndex)
		End If
	End Sub

	''' <summary>
	''' Descends one level per call, using hitIndex(0) as the row at this level and passing the rest
	''' down. The last level calls AddBlock with the selected row index and keeps the array it
	''' returns; on the way back up, each level stores the changed sub-array into its row with
	''' SetValue. Example: path {"squads","starting locations","ai"} with rows {2,0,5} ends in
	''' AddBlock on squad 0's starting locations with index 5.
	''' </summary>
	Private Sub CopyBlock(ByVal blocks As String(), ByRef currentBlock As Array, ByVal currentField As Xpe.Field, ByVal palette As Array, ByVal hitIndex As Integer())

		If currentBlock Is Nothing Then
			Exit Sub
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)

		If blocks.Length = 1 Then
			currentBlock = currentField.AddBlock(currentBlock, hitIndex(0))
		Else
			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)
			Dim layers As Integer() = New Integer(0 To hitIndex.Length - 2) {}
			System.Array.Copy(hitIndex, 1, layers, 0, layers.Length)
			Dim subBlock As Array = currentBlock.GetValue(hitIndex(0), currentField(fieldname))

			Dim xpeField As Xpe.Field = currentField.FieldByName(fieldname)

			CopyBlock(subField, subBlock, xpeField, palette, layers)
			currentBlock.SetValue(subBlock, hitIndex(0), currentField(fieldname))
		End If
	End Sub

	''' <summary>
	''' Context-menu counterpart of DropObject: the user picks an object tag file under
	''' XboxTagFolder, its library index is found as in SwapShader, and it is placed at the clicked
	''' point.
	''' </summary>
	Sub AddObject(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim rs As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
		Dim hitPoint As Point = CType(rs.Owner.Tag, Drawing.Point)
		Dim tagForm As New frmTag()
		DisplayTreeDB(tagForm.trvTags, My.Computer.FileSystem.GetFiles(appSettings.XboxTagFolder, FileIO.SearchOption.SearchAllSubDirectories, "*.scenery", "*.biped", "*.vehicle", "*.item_collection", "*.weapon", "*.device_machine", "*.device_control", "*.device_light_fixture", "*.sound_scenery"))
		If tagForm.ShowDialog() = DialogResult.OK Then


			Dim tagPath As String() = New String(1) {}
			tagPath(0) = tagForm.trvTags.SelectedNode.FullPath.Replace(IO.Path.GetExtension(tagForm.trvTags.SelectedNode.FullPath), "")
			tagPath(1) = cxpe.FromExtension(IO.Path.GetExtension(tagForm.trvTags.SelectedNode.FullPath).Replace(".", "")).FourCC

			Dim tagIndex As Integer = magicMap.Library.GetDependencyTag(tagPath(0), tagPath(1), appSettings.XboxTagFolder, appSettings.CETagFolder)
			' shaderTag is the picked object tag; its Xpe.Extension chooses the block and palette
			' exactly as in DropObject.
			Dim shaderTag As Tag = magicMap.Library(tagIndex)

			Select Case shaderTag.Xpe.Extension
				Case "scenery"
					Me.AddObject("scenery", "scenery palette", tagIndex, hitPoint.X, hitPoint.Y)
				Case "biped"
					Me.AddObject("bipeds", "biped palette", tagIndex, hitPoint.X, hitPoint.Y)
				Case "vehicle"
					Me.AddObject("vehicles", "vehicle palette", tagIndex, hitPoint.X, hitPoint.Y)
				Case "equipment"
					Me.AddObject("equipment", "equipment palette", tagIndex, hitPoint.X, hitPoint.Y)
				Case "weapon"
					Me.AddObject("weapons", "weapon palette", tagIndex, hitPoint.X, hitPoint.Y)
				Case "device_machine"
					Me.AddObject("machines", "machine palette", tagIndex, hitPoint.X, hitPoint.Y)
				Case "device_control"
					Me.AddObject("controls", "control palette", tagIndex, hitPoint.X, hitPoint.Y)
				Case "device_light_fixture"
					Me.AddObject("light fixtures", "light fixtures palette", tagIndex, hitPoint.X, hitPoint.Y)
				Case "sound_scenery"
					Me.AddObject("sound scenery", "sound scenery palette", tagIndex, hitPoint.X, hitPoint.Y)
				Case "item_collection"
					Me.AddCollection("netgame equipment", tagIndex, hitPoint.X, hitPoint.Y)
				Case Else
					ConsoleMessage("Not a valid tag to add.")
			End Select

		End If
	End Sub

	''' <summary>
	''' Gives the selected object a new type, picked from tag files with the selection's own
	''' extension. Ordinary objects go through ChangeObject, which points the row at a palette
	''' entry. An item collection is written straight into the selected netgame equipment row by
	''' ChangeITMC, because that block has no palette.
	''' </summary>
	Sub Change()
		Dim tagForm As New frmTag()

		DisplayTreeDB(tagForm.trvTags, My.Computer.FileSystem.GetFiles(appSettings.XboxTagFolder, FileIO.SearchOption.SearchAllSubDirectories, "*." & Me.SelectedObject.Extension))

		If tagForm.ShowDialog() = DialogResult.OK Then


			Dim tagPath As String() = New String(1) {}
			tagPath(0) = tagForm.trvTags.SelectedNode.FullPath.Replace(IO.Path.GetExtension(tagForm.trvTags.SelectedNode.FullPath), "")
			tagPath(1) = cxpe.FromExtension(IO.Path.GetExtension(tagForm.trvTags.SelectedNode.FullPath).Replace(".", "")).FourCC

			' CShort requires the library index to fit in a Short; larger values raise
			' OverflowException.
			Dim tagIndex As Short = CShort(magicMap.Library.GetDependencyTag(tagPath(0), tagPath(1), appSettings.XboxTagFolder, appSettings.CETagFolder))
			Dim shaderTag As Tag = magicMap.Library(tagIndex)

			Select Case shaderTag.Xpe.Extension
				Case "scenery"
					Me.ChangeObject("scenery", "scenery palette", tagIndex)
				Case "biped"
					Me.ChangeObject("bipeds", "biped palette", tagIndex)
				Case "vehicle"
					Me.ChangeObject("vehicles", "vehicle palette", tagIndex)
				Case "equipment"
					Me.ChangeObject("equipment", "equipment palette", tagIndex)
				Case "weapon"
					Me.ChangeObject("weapons", "weapon palette", tagIndex)
				Case "device_machine"
					Me.ChangeObject("machines", "machine palette", tagIndex)
				Case "device_control"
					Me.ChangeObject("controls", "control palette", tagIndex)
				Case "device_light_fixture"
					Me.ChangeObject("light fixtures", "light fixtures palette", tagIndex)
				Case "sound_scenery"
					Me.ChangeObject("sound scenery", "sound scenery palette", tagIndex)
				Case "item_collection"
					If Not Me.SelectedObject.blockName Is Nothing Then
						Dim fields As String() = New String(0 To SelectedObject.blockName.Length - 2) {}
						System.Array.Copy(SelectedObject.blockName, 1, fields, 0, fields.Length)

						' Only netgame equipment selections carry this extension, so the path
						' leads to a row that has an item collection column.
						Me.ChangeITMC(fields, Me.scnrTag(Me.SelectedObject.blockName(0)), Me.scnrTag.Xpe.FieldByName(Me.SelectedObject.blockName(0)), Me.scnrTag(Me.SelectedObject.Extension), Me.selectedObject.hitIndex, tagIndex)
					End If
			End Select

		End If
	End Sub

	''' <summary>
	''' Highly reusable routine that traverses the tag’s blocks until the selected block is found
	''' </summary>
	''' <remarks>I am just lazy. can’t this be done easier!? Straight to palette index rather than the compromised routine</remarks>
	Private Sub ChangeITMC(ByVal blocks As String(), ByVal currentBlock As Array, ByVal currentField As Xpe.Field, ByVal palette As Array, ByVal hitIndex As Integer(), ByVal value As Short)

		' Descends the selection path like CopyBlock and, at the last level, writes value into the
		' selected row's item collection column. Unlike CopyBlock and DeleteBlock, no level writes
		' its sub-array back with SetValue.
		If currentBlock Is Nothing Then
			Exit Sub
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)
		If blocks.Length = 1 Then

			Dim position As Integer = currentField("item collection")
			Dim field As Integer = hitIndex(0)
			currentBlock.SetValue(value, field, position)
		Else
			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)
			Dim layers As Integer() = New Integer(0 To hitIndex.Length - 2) {}
			System.Array.Copy(hitIndex, 1, layers, 0, layers.Length)
			Dim subBlock As Array = currentBlock.GetValue(hitIndex(0), currentField(fieldname))

			Dim xpeField As Xpe.Field = currentField.FieldByName(fieldname)

			Me.ChangeITMC(subField, subBlock, xpeField, palette, layers, value)
		End If
	End Sub


	''' <summary>
	''' Finds or adds the palette row for the new tag exactly as AddObject does. If something is
	''' selected, that palette index is then stored in the selected row's type column; the row keeps
	''' its position and all other columns.
	''' </summary>
	Private Sub ChangeObject(ByVal blockName As String, ByVal paletteName As String, ByVal tagIndex As Short)
		Dim dropTag As String = magicMap.Library.GetName(tagIndex).Trim(ControlChars.NullChar)

		Dim paletteIndex As Integer = CType(Me.scnrTag(paletteName), Array).GetLength(0) - 1

		If IsInObje(paletteName, dropTag) = False Then
			paletteIndex = AddToPalette(paletteName, tagIndex)
		Else
			paletteIndex = ObjeIndex(paletteName, dropTag)
		End If

		If Not Me.SelectedObject.blockName Is Nothing Then

			Dim fields As String() = New String(0 To SelectedObject.blockName.Length - 2) {}
			System.Array.Copy(SelectedObject.blockName, 1, fields, 0, fields.Length)

			'=== Call the searching routine to set the new object in the object's palette that the object block refers to.
			'=== We must not change the object block's index, as the object itself has not changed.
			ChangeObject(fields, Me.scnrTag(Me.SelectedObject.blockName(0)), Me.scnrTag.Xpe.FieldByName(Me.SelectedObject.blockName(0)), Me.scnrTag(SelectedObject.Extension), Me.selectedObject.hitIndex, CShort(paletteIndex))

		End If
	End Sub
	''' <summary>
	''' Same descent as ChangeITMC; at the last level, value goes into the type column of the
	''' selected row.
	''' </summary>
	Private Sub ChangeObject(ByVal blocks As String(), ByVal currentBlock As Array, ByVal currentField As Xpe.Field, ByVal palette As Array, ByVal hitIndex As Integer(), ByVal value As Short)
		If currentBlock Is Nothing Then
			Exit Sub
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)
		If blocks.Length = 1 Then
			Dim position As Integer = currentField("type")
			Dim field As Integer = hitIndex(0)
			currentBlock.SetValue(value, field, position)
		Else
			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)
			Dim layers As Integer() = New Integer(0 To hitIndex.Length - 2) {}
			System.Array.Copy(hitIndex, 1, layers, 0, layers.Length)
			Dim subBlock As Array = currentBlock.GetValue(hitIndex(0), currentField(fieldname))

			Dim xpeField As Xpe.Field = currentField.FieldByName(fieldname)

			ChangeObject(subField, subBlock, xpeField, palette, layers, value)
		End If
	End Sub

	''' <summary>
	''' Moves the selected object to the surface point under the screen position on the selected
	''' BSP; the ObjectLocation setter does nothing when there is no selection.
	''' </summary>
	Sub MoveObject(ByVal pX As Integer, ByVal pY As Integer)
		Me.ObjectLocation = Me.BSPS(Me.SelectedBSPIndex).GetVector(pX, pY)
	End Sub

	''' <summary>
	''' Removes the selected row through DeleteBlock and then clears the selection, because the
	''' stored row indices may no longer point at the same row once rows shift.
	''' </summary>
	Sub DeleteObject()
		If Not Me.SelectedObject.blockName Is Nothing Then

			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To SelectedObject.blockName.Length - 2) {}
			System.Array.Copy(SelectedObject.blockName, 1, subField, 0, subField.Length)
			' As in CopyObject, the tag's indexed property is passed ByRef, so VB writes the
			' shortened array back into the tag after the call.
			DeleteBlock(subField, Me.scnrTag(Me.SelectedObject.blockName(0)), Me.scnrTag.Xpe.FieldByName(Me.SelectedObject.blockName(0)), Me.scnrTag(SelectedObject.Extension), Me.selectedObject.hitIndex)
			Me.SelectedObject.Deselect()
		End If
	End Sub
	''' <summary>
	''' Highly reusable routine that traverses the tag’s blocks until the selected block is found
	''' </summary>
	Private Sub DeleteBlock(ByVal blocks As String(), ByRef currentBlock As Array, ByVal currentField As Xpe.Field, ByVal palette As Array, ByVal hitIndex As Integer())

		' Mirrors CopyBlock, with the same descent and the same write-back on the way up, but the
		' last level calls the field's DeleteBlock with the selected row index and keeps the array
		' it returns.
		If currentBlock Is Nothing Then
			Exit Sub
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)

		If blocks.Length = 1 Then
			currentBlock = currentField.DeleteBlock(currentBlock, hitIndex(0))
		Else
			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)
			Dim layers As Integer() = New Integer(0 To hitIndex.Length - 2) {}
			System.Array.Copy(hitIndex, 1, layers, 0, layers.Length)
			Dim subBlock As Array = currentBlock.GetValue(hitIndex(0), currentField(fieldname))

			Dim xpeField As Xpe.Field = currentField.FieldByName(fieldname)

			DeleteBlock(subField, subBlock, xpeField, palette, layers)
			currentBlock.SetValue(subBlock, hitIndex(0), currentField(fieldname))
		End If
	End Sub

	''' <summary>
	''' True when a selection exists; it is the same blockName test the edit routines make.
	''' </summary>
	Public ReadOnly Property ObjectSelected As Boolean
		Get
			Return Not Me.SelectedObject.blockName Is Nothing
		End Get
	End Property
	''' <summary>
	''' Reads or writes the selected row's position through GetPosition and SetPosition. With no
	''' selection, the getter returns the origin and the setter does nothing.
	''' </summary>
	Public Property ObjectLocation As Vector3
		Get
			If Me.SelectedObject.blockName Is Nothing = False Then
				Dim subField As String() = New String(0 To SelectedObject.blockName.Length - 2) {}
				System.Array.Copy(SelectedObject.blockName, 1, subField, 0, subField.Length)
				Return Me.GetPosition(subField, Me.scnrTag(Me.SelectedObject.blockName(0)), Me.scnrTag.Xpe.FieldByName(Me.SelectedObject.blockName(0)), Me.scnrTag(SelectedObject.Extension), Me.selectedObject.hitIndex)
			End If
			Return New Vector3(0, 0, 0)
		End Get
		Set(value As Vector3)
			If Me.SelectedObject.blockName Is Nothing = False Then
				Dim subField As String() = New String(0 To SelectedObject.blockName.Length - 2) {}
				System.Array.Copy(SelectedObject.blockName, 1, subField, 0, subField.Length)
				SetPosition(subField, Me.scnrTag(Me.SelectedObject.blockName(0)), Me.scnrTag.Xpe.FieldByName(Me.SelectedObject.blockName(0)), Me.scnrTag(SelectedObject.Extension), Me.selectedObject.hitIndex, value)
			End If
		End Set
	End Property

	''' <summary>
	''' Descends the selection path and reads the three components of the position column at the
	''' last level. If a block on the way is Nothing, Exit Function returns the default Vector3,
	''' which is the origin.
	''' </summary>
	Private Function GetPosition(ByVal blocks As String(), ByVal currentBlock As Array, ByVal currentField As Xpe.Field, ByVal palette As Array, ByVal hitIndex As Integer()) As Vector3


		If currentBlock Is Nothing Then
			Exit Function
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)

		If blocks.Length = 1 Then
			Dim position As Integer = currentField("position")
			Dim field As Integer = hitIndex(0)

			Dim vPosition As New Vector3(currentBlock.GetValue(field, position)(0), currentBlock.GetValue(field, position)(1), currentBlock.GetValue(field, position)(2))

			Return vPosition

		Else
			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)
			Dim layers As Integer() = New Integer(0 To hitIndex.Length - 2) {}
			System.Array.Copy(hitIndex, 1, layers, 0, layers.Length)
			Dim subBlock As Array = currentBlock.GetValue(hitIndex(0), currentField(fieldname))

			Dim xpeField As Xpe.Field = currentField.FieldByName(fieldname)

			Return Me.GetPosition(subField, subBlock, xpeField, palette, layers)
		End If

	End Function

	''' <summary>
	''' Writes a new three-element Single array into the position column of the selected row, which
	''' it reaches by the same descent as GetPosition.
	''' </summary>
	Private Sub SetPosition(ByVal blocks As String(), ByVal currentBlock As Array, ByVal currentField As Xpe.Field, ByVal palette As Array, ByVal hitIndex As Integer(), ByVal value As Vector3)
		If currentBlock Is Nothing Then
			Exit Sub
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)
		If blocks.Length = 1 Then
			Dim position As Integer = currentField("position")
			Dim field As Integer = hitIndex(0)

			currentBlock.SetValue(New Single() {value.X, value.Y, value.Z}, field, position)

		Else
			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)
			Dim layers As Integer() = New Integer(0 To hitIndex.Length - 2) {}
			System.Array.Copy(hitIndex, 1, layers, 0, layers.Length)
			Dim subBlock As Array = currentBlock.GetValue(hitIndex(0), currentField(fieldname))

			Dim xpeField As Xpe.Field = currentField.FieldByName(fieldname)

			Me.SetPosition(subField, subBlock, xpeField, palette, layers, value)
		End If
	End Sub


	''' <summary>
	''' Routes like ObjectLocation, but for rotation; for rows that store a single facing value,
	''' only X carries data.
	''' </summary>
	Public Property ObjectRotation As Vector3
		Get
			If Me.SelectedObject.blockName Is Nothing = False Then
				Dim subField As String() = New String(0 To SelectedObject.blockName.Length - 2) {}
				System.Array.Copy(SelectedObject.blockName, 1, subField, 0, subField.Length)
				Return Me.GetRotation(subField, Me.scnrTag(Me.SelectedObject.blockName(0)), Me.scnrTag.Xpe.FieldByName(Me.SelectedObject.blockName(0)), Me.scnrTag(SelectedObject.Extension), Me.selectedObject.hitIndex)
			End If
			Return New Vector3(0, 0, 0)
		End Get
		Set(value As Vector3)
			If Me.SelectedObject.blockName Is Nothing = False Then
				Dim subField As String() = New String(0 To SelectedObject.blockName.Length - 2) {}
				System.Array.Copy(SelectedObject.blockName, 1, subField, 0, subField.Length)
				SetRotation(subField, Me.scnrTag(Me.SelectedObject.blockName(0)), Me.scnrTag.Xpe.FieldByName(Me.SelectedObject.blockName(0)), Me.scnrTag(SelectedObject.Extension), Me.selectedObject.hitIndex, value)
			End If
		End Set
	End Property

	''' <summary>
	''' A rotation column yields all three components. Without one, the facing column holds a single
	''' value, returned as X with Y and Z zero, which matches how OccludeItems and RenderItems read
	''' facing for boxes. Example: a facing of 90 gives (90, 0, 0).
	''' </summary>
	Private Function GetRotation(ByVal blocks As String(), ByVal currentBlock As Array, ByVal currentField As Xpe.Field, ByVal palette As Array, ByVal hitIndex As Integer()) As Vector3

		If currentBlock Is Nothing Then
			Exit Function
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)

		If blocks.Length = 1 Then
			Dim position As Integer = currentField("rotation")
			If position = -1 Then
				position = currentField("facing:degress")
				If position = -1 Then
					position = currentField("facing:degrees")
				End If
				Dim field As Integer = hitIndex(0)
				Return New Vector3(currentBlock.GetValue(field, position), 0, 0)
			Else
				Dim field As Integer = hitIndex(0)
				Return New Vector3(currentBlock.GetValue(field, position)(0), currentBlock.GetValue(field, position)(1), currentBlock.GetValue(field, position)(2))
			End If
		Else
			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)
			Dim layers As Integer() = New Integer(0 To hitIndex.Length - 2) {}
			System.Array.Copy(hitIndex, 1, layers, 0, layers.Length)
			Dim subBlock As Array = currentBlock.GetValue(hitIndex(0), currentField(fieldname))

			Dim xpeField As Xpe.Field = currentField.FieldByName(fieldname)

			Return Me.GetRotation(subField, subBlock, xpeField, palette, layers)
		End If

	End Function

	''' <summary>
	''' Reverses GetRotation: a rotation column receives X, Y and Z as a Single array, while a
	''' facing column receives only value.X, so Y and Z are dropped.
	''' </summary>
	Private Sub SetRotation(ByVal blocks As String(), ByVal currentBlock As Array, ByVal currentField As Xpe.Field, ByVal palette As Array, ByVal hitIndex As Integer(), ByVal value As Vector3)
		If currentBlock Is Nothing Then
			Exit Sub
		End If

		'=== The current fieldname... ===
		Dim fieldname As String = blocks(0)
		Dim length As Integer = currentBlock.GetLength(0)
		If blocks.Length = 1 Then
			Dim field As Integer = hitIndex(0)
			Dim position As Integer = currentField("rotation")
			If position = -1 Then
				position = currentField("facing:degress")
				If position = -1 Then
					position = currentField("facing:degrees")
				End If
				currentBlock.SetValue(value.X, field, position)
			Else
				currentBlock.SetValue(New Single() {value.X, value.Y, value.Z}, field, position)
			End If
		Else
			'=== The subfields that this specific block contains, together with the current index... ===
			Dim subField As String() = New String(0 To blocks.Length - 2) {}
			System.Array.Copy(blocks, 1, subField, 0, subField.Length)
			Dim layers As Integer() = New Integer(0 To hitIndex.Length - 2) {}
			System.Array.Copy(hitIndex, 1, layers, 0, layers.Length)
			Dim subBlock As Array = currentBlock.GetValue(hitIndex(0), currentField(fieldname))

			Dim xpeField As Xpe.Field = currentField.FieldByName(fieldname)

			Me.SetRotation(subField, subBlock, xpeField, palette, layers, value)
		End If
	End Sub

End Class
