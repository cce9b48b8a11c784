' Builds Direct3D 9 meshes from a model tag and draws them, choosing a level of detail by camera
' distance. The constructor reads the tag into three tables, and so does changed whenever the tag
' raises TagHasChanged. Regions hold five geometry indices for each permutation, one per detail
' level. Geometries hold parts, and each part owns a mesh, a shader index and a local bounding
' box. Shaders maps a part's ShaderIndex to an IShader. Render, OccludeRender, RenderNoCull and
' Intercept all take permutation 0 of every region, look up a geometry by detail level, then walk
' that geometry's parts; meshes are freed by Dispose, which changed calls before rebuilding.
Imports Magic.Core
Imports SlimDX.Direct3D9
Imports SlimDX

Public Class Model
    Implements IRenderable

#Region "Tag Structures"
    ''' <summary>
    ''' Indexed by the geometry numbers stored in each permutation's Details array.
    ''' </summary>
    Private Geometries() As StructureGeometries
    Private Regions() As StructureRegions
    ''' <summary>
    ''' Indexed by a part's ShaderIndex; an entry may be Nothing, and the renderers then draw that
    ''' part without a shader.
    ''' </summary>
    Private Shaders() As IShader
#End Region

#Region "Detail Cutoff Constants"
    ''' <summary>
    ''' Read from the tag; Render compares the camera distance against these to choose which of the
    ''' five Details entries to use.
    ''' </summary>
    Private SuperHighCutoff As Single
    Private HighCutoff As Single
    Private MediumCutoff As Single
    Private LowCutoff As Single
    Private SuperLowCutoff As Single
#End Region

    ''' <summary>
    ''' The handler is attached first, so any later edit to the tag rebuilds this model through
    ''' changed.
    ''' </summary>
    Public Sub New(ByVal modeTag As Tag)
        AddHandler modeTag.TagHasChanged, AddressOf changed

        'Tag data
#Region "Scale values"
        ' These scales are passed down to every part, where they multiply the decoded texture
        ' coordinates.
        Dim base_map_u_scale As Single = modeTag("base map u-scale")
        Dim base_map_v_scale As Single = modeTag("base map v-scale")
#End Region

#Region "Detail Cutoff Constants"
        SuperHighCutoff = modeTag("super-high detail cutoff:pixels")
        HighCutoff = modeTag("high detail cutoff:pixels")
        MediumCutoff = modeTag("medium detail cutoff:pixels")
        LowCutoff = modeTag("low detail cutoff:pixels")
        SuperLowCutoff = modeTag("super-low cutoff:pixels")
#End Region

#Region "Structure Data"
        Dim strcRegions As Array = modeTag("regions")
        Dim strcRegions_len As Int32 = strcRegions.GetLength(0)
        ' ReDim to length minus one gives an empty array when the tag has no regions, so every
        ' loop over Regions then does nothing.
        ReDim Regions(strcRegions_len - 1)
        For r As Int32 = 0 To strcRegions_len - 1
            Regions(r) = New StructureRegions(r, strcRegions)
        Next

        Dim strcGeometries As Array = modeTag("geometries")
        Dim strcGeometries_len As Int32 = strcGeometries.GetLength(0)
        ReDim Geometries(strcGeometries_len - 1)
        For g As Int32 = 0 To strcGeometries_len - 1
            Geometries(g) = New StructureGeometries(g, strcGeometries, base_map_u_scale, base_map_v_scale)
        Next

        Dim modeShaders As Array = modeTag("shaders")
        Dim modeShaders_len As Int32 = modeShaders.GetLength(0)
        ReDim Shaders(modeShaders_len - 1)
        For sh As Int32 = 0 To modeShaders_len - 1
            ' Column 0 of each shader row holds an integer that Managers.ReturnShader resolves to
            ' an IShader.
            Dim SHi As Int32 = modeShaders.GetValue(sh, 0)
            Shaders(sh) = Managers.ReturnShader(SHi)
        Next
#End Region
    End Sub

    ''' <summary>
    ''' Handler for TagHasChanged: it rereads the same tag fields as the constructor, but frees the
    ''' old meshes first.
    ''' </summary>
    Public Sub changed(ByVal modeTag As Tag)
        'Tag data
#Region "Scale values"
        Dim base_map_u_scale As Single = modeTag("base map u-scale")
        Dim base_map_v_scale As Single = modeTag("base map v-scale")
#End Region

#Region "Detail Cutoff Constants"
        SuperHighCutoff = modeTag("super-high detail cutoff:pixels")
        HighCutoff = modeTag("high detail cutoff:pixels")
        MediumCutoff = modeTag("medium detail cutoff:pixels")
        LowCutoff = modeTag("low detail cutoff:pixels")
        SuperLowCutoff = modeTag("super-low cutoff:pixels")

#End Region

#Region "Structure Data"
        ' Dispose has to run before Geometries is reassigned; afterwards the old parts, and the
        ' meshes they own, are no longer reachable for release.
        Dispose()
        Dim strcRegions As Array = modeTag("regions")
        Dim strcRegions_len As Int32 = strcRegions.GetLength(0)
        ReDim Regions(strcRegions_len - 1)
        For r As Int32 = 0 To strcRegions_len - 1
            Regions(r) = New StructureRegions(r, strcRegions)
        Next

        Dim strcGeometries As Array = modeTag("geometries")
        Dim strcGeometries_len As Int32 = strcGeometries.GetLength(0)
        ReDim Geometries(strcGeometries_len - 1)
        For g As Int32 = 0 To strcGeometries_len - 1
            Geometries(g) = New StructureGeometries(g, strcGeometries, base_map_u_scale, base_map_v_scale)
        Next
        Dim shAr As Array = modeTag("shaders")
        Dim shArL As Int32 = shAr.GetLength(0)
        ReDim Shaders(shArL - 1)
        For sh As Int32 = 0 To shArL - 1
            Dim shi As Int32 = CType(shAr.GetValue(sh, 0), Integer)
            Shaders(sh) = Managers.ReturnShader(shi)
        Next

#End Region
    End Sub

    ''' <summary>
    ''' Draws one permutation per region at a detail level chosen from the camera's distance to the
    ''' world translation. It skips parts outside the frustum and parts whose ShaderIndex is -1.
    ''' </summary>
    Public Sub Render(ByVal xDevice As Device) Implements IRenderable.Render
        'Spoof the region
        Dim rgnIndex As Int32 = 0

        'Get distance for LOD testing
        Dim origin As Vector3 = New Vector3(xDevice.GetTransform(TransformState.World).M41, xDevice.GetTransform(TransformState.World).M42, xDevice.GetTransform(TransformState.World).M43)
        ' Only the translation row of the world matrix (M41 to M43) serves as the model's
        ' position.
        Dim distance As Single = Camera.vDistance(origin)

        'Figure out whether to use the high or low geometry
        Dim currentDetailLevel As DetailLevel
        ' Example with High=10, Medium=20, Low=40 and SuperLow=80: a distance of 25 fails the
        ' first two tests and lands in Medium (2). A NaN distance matches no branch, so the level
        ' keeps its default value 0, SuperLow.
        If (distance <= HighCutoff) Then
            currentDetailLevel = DetailLevel.SuperHigh
        ElseIf (distance > HighCutoff) And (distance <= MediumCutoff) Then
            currentDetailLevel = DetailLevel.High
        ElseIf (distance > MediumCutoff) And (distance <= LowCutoff) Then
            currentDetailLevel = DetailLevel.Medium
        ElseIf (distance > LowCutoff) And (distance <= SuperLowCutoff) Then
            currentDetailLevel = DetailLevel.Low
        ElseIf (distance > SuperLowCutoff) Then
            currentDetailLevel = DetailLevel.SuperLow
        End If

        Dim rCount As Int32 = Regions.Length - 1
        For r As Int32 = 0 To rCount
            ' rgnIndex is fixed at 0, so permutation 0 of every region is drawn; the enum value
            ' indexes the five-entry Details array to give a geometry number.
            Dim geoi As Int16 = Regions(r).Permutations(rgnIndex).Details(currentDetailLevel)
            Dim partCount As Int32 = Geometries(geoi).Parts.Length - 1
            For p As Int32 = 0 To partCount
                'Compute offset bounding box
                Dim bBoxMax As Vector3 = Geometries(geoi).Parts(p).bBox_Max
                ' The boxes are only translated by the world matrix before the frustum test, not
                ' rotated or scaled.
                bBoxMax = Vector3.Add(bBoxMax, origin)
                Dim bBoxMin As Vector3 = Geometries(geoi).Parts(p).bBox_Min
                bBoxMin = Vector3.Add(bBoxMin, origin)

                'Render the piece if it's visible
                If BoxInFrustum(bBoxMax, bBoxMin) Then
                    ' Parts with ShaderIndex -1 are never drawn here, not even without a shader.
                    If Not Geometries(geoi).Parts(p).ShaderIndex = -1 Then
                        'Render the surface
                        Dim aShader As IShader = Shaders(Geometries(geoi).Parts(p).ShaderIndex)
                        If Not (aShader Is Nothing) Then
                            ' BeginShader returns the pass count; subset 0 is redrawn once per
                            ' pass between BeginPass and EndPass, and EndShader then closes the
                            ' shader.
                            Dim nPass As Int32 = aShader.BeginShader(Nothing)
                            For ipass As Int32 = 0 To nPass - 1
                                aShader.BeginPass(ipass)
                                Geometries(geoi).Parts(p).lMesh.DrawSubset(0)
                                aShader.EndPass()
                            Next
                            aShader.EndShader()
                        Else : Geometries(geoi).Parts(p).lMesh.DrawSubset(0)
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    'Slimmed down rending used for shadow occlusion purposes
    Public Sub OccludeRender(ByVal xDevice As Device)
        'Spoof the region
        Dim rgnIndex As Int32 = 0

        'Get the world offset
        Dim origin As Vector3 = New Vector3(xDevice.GetTransform(TransformState.World).M41, xDevice.GetTransform(TransformState.World).M42, xDevice.GetTransform(TransformState.World).M43)

        ' Uses Details(0), the SuperLow geometry, and draws every visible part with no shader and
        ' whatever its ShaderIndex, so parts with -1 still take part in occlusion.
        Dim rCount As Int32 = Regions.Length - 1
        For r As Int32 = 0 To rCount
            Dim geoi As Int16 = Regions(r).Permutations(rgnIndex).Details(0)
            Dim partCount As Int32 = Geometries(geoi).Parts.Length - 1
            For p As Int32 = 0 To partCount
                'Compute offset bounding box
                Dim bBoxMax As Vector3 = Geometries(geoi).Parts(p).bBox_Max
                bBoxMax = Vector3.Add(bBoxMax, origin)
                Dim bBoxMin As Vector3 = Geometries(geoi).Parts(p).bBox_Min
                bBoxMin = Vector3.Add(bBoxMin, origin)

                'Render the piece if it's visible
                If BoxInFrustum(bBoxMax, bBoxMin) Then
                    Geometries(geoi).Parts(p).lMesh.DrawSubset(0)
                End If
            Next
        Next
    End Sub

    'This will just render everything, no LOD, no culling
    Public Sub RenderNoCull(ByVal xDevice As Device)
        ' Fixed at permutation 0 and SuperLow detail; regions and parts are walked from last to
        ' first, and only the ShaderIndex -1 check filters parts.
        Dim rgnIndex As Int32 = 0
        Dim dLevel As DetailLevel = DetailLevel.SuperLow
        'render all the regions
        For r As Int32 = Regions.Length - 1 To 0 Step -1
            Dim geoi As Int16 = Regions(r).Permutations(rgnIndex).Details(dLevel)
            For p As Int32 = Geometries(geoi).Parts.Length - 1 To 0 Step -1
                If Not Geometries(geoi).Parts(p).ShaderIndex = -1 Then
                    'Render the surface
                    Dim aShader As IShader = Shaders(Geometries(geoi).Parts(p).ShaderIndex)
                    If Not (aShader Is Nothing) Then
                        Dim nPass As Int32 = aShader.BeginShader(Nothing)
                        For ipass As Int32 = 0 To nPass - 1
                            aShader.BeginPass(ipass)
                            Geometries(geoi).Parts(p).lMesh.DrawSubset(0)
                            aShader.EndPass()
                        Next
                        aShader.EndShader()
                    Else : Geometries(geoi).Parts(p).lMesh.DrawSubset(0)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Releases every part's mesh but leaves the Geometries array itself in place.
    ''' </summary>
    Public Sub Dispose()
        For g As Int32 = 0 To Geometries.Length - 1
            For p As Int32 = 0 To Geometries(g).Parts.Length - 1
                Geometries(g).Parts(p).lMesh.Dispose()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the nearest hit distance along the ray over the SuperHigh geometry (Details(4)) of
    ''' permutation 0 in every region, or Single.MaxValue when nothing is hit. The ray meets the
    ''' mesh's stored vertex positions directly, with no world offset added, and parts with
    ''' ShaderIndex -1 are ignored.
    ''' </summary>
    Public Function Intercept(ByVal nRay As Ray) As Single
        Dim boxDist As Single = Single.MaxValue
        Dim meshDist As Single = Single.MaxValue

        'Spoof the region
        Dim rgnIndex As Int32 = 0

        'Find the nearest hit across all regions
        Dim rCount As Int32 = Regions.Length - 1
        For r As Int32 = 0 To rCount
            Dim geoi As Int16 = Regions(r).Permutations(rgnIndex).Details(4)
            Dim partCount As Int32 = Geometries(geoi).Parts.Length - 1
            For p As Int32 = 0 To partCount
                If Not Geometries(geoi).Parts(p).ShaderIndex = -1 Then
                    ' Intersects writes the hit distance into meshDist; only a smaller value
                    ' replaces the running minimum held in boxDist.
                    If Geometries(geoi).Parts(p).lMesh.Intersects(nRay, meshDist) Then
                        If meshDist < boxDist Then boxDist = meshDist
                    End If
                End If
            Next
        Next

        Return boxDist
    End Function

#Region "Structure classes"
    ''' <summary>
    ''' Built from one row of the tag's geometries array; column 2 of that row holds the parts
    ''' table.
    ''' </summary>
    Public Class StructureGeometries
        Public Parts() As StructureParts
        Public Sub New(ByVal index As Int32, ByVal tagArray As Array, ByVal uScale As Single, ByVal vScale As Single)
            'Get the parts array data
            Dim tagParts As Array = tagArray.GetValue(index, 2)
            Dim tagParts_len As Int32 = tagParts.GetLength(0)
            ReDim Parts(tagParts_len - 1)
            For p As Int32 = 0 To tagParts_len - 1
                Parts(p) = New StructureParts(p, tagParts, uScale, vScale)
            Next
        End Sub
        Public Class StructureParts
            'Shader index
            Public ShaderIndex As Int32
            Private Surfaces() As Int16
            Private Verts() As PositionTexture
            Public lMesh As Mesh
            Public bBox_Min, bBox_Max As Vector3

            ''' <summary>
            ''' Reads one part row: column 1 is the shader index, column 11 a strip of face indices
            ''' in three-column rows, and column 10 the vertices. The strip becomes a triangle list
            ''' and the vertices become PositionTexture values, and both are loaded into a mesh.
            ''' </summary>
            Public Sub New(ByVal index As Int32, ByVal tagArray As Array, ByVal uScale As Single, ByVal vScale As Single)
                'Shader index
                ShaderIndex = tagArray(index, 1)

                'Get Surfaces
                Dim tempSurfacesArray As Array = tagArray.GetValue(index, 11)
                Dim tempSurfaces_len As Int32 = tempSurfacesArray.GetLength(0)
                ' Each row gives three indices in order, so n rows flatten into 3n entries.
                Dim tempSurfaces(tempSurfaces_len * 3 - 1) As Int16
                For s As Int32 = 0 To tempSurfaces_len - 1
                    tempSurfaces(s * 3) = tempSurfacesArray.GetValue(s, 0)
                    tempSurfaces(s * 3 + 1) = tempSurfacesArray.GetValue(s, 1)
                    tempSurfaces(s * 3 + 2) = tempSurfacesArray.GetValue(s, 2)
                Next

                'Find last face
                Dim lastFace As Int32 = Array.IndexOf(tempSurfaces, CType(-1, Int16))
                ' The strip ends at the first -1. With no -1, or with -1 at position 0 or 1, the
                ' whole array is used, and any triangle that touches -1 is dropped later.
                If lastFace = -1 Then lastFace = tempSurfaces.Count
                If lastFace < 2 Then lastFace = tempSurfaces.Count

                'Now we have a fully formed face array, lets make triangles from it
                Dim tempTriangles() As Int16

                Dim triList As New ArrayList
                'Clockwise facing way counter
                Dim cwc As Int32 = 0

                ' Each window of three indices is one triangle, with the last two swapped on odd s
                ' to keep the winding consistent. Example: the strip 0,1,2,3 gives (0,1,2) at s=2
                ' and (1,3,2) at s=3.
                For s As Int32 = 2 To lastFace - 1
                    ReDim tempTriangles(2)
                    tempTriangles(0) = tempSurfaces(s - 2)
                    If s Mod 2 = 0 Then
                        tempTriangles(1) = tempSurfaces(s - 1)
                        tempTriangles(2) = tempSurfaces(s)
                    Else
                        tempTriangles(2) = tempSurfaces(s - 1)
                        tempTriangles(1) = tempSurfaces(s)
                    End If

                    ' Triangles that repeat an index are degenerate strip joins and are skipped.
                    If tempTriangles(0) = tempTriangles(1) Or tempTriangles(1) = tempTriangles(2) _
                    Or tempTriangles(2) = tempTriangles(0) Then
                        'Do nothing, illegal triangle
                    Else
                        ' This matters when lastFace covers the whole array, since -1 entries can
                        ' then fall inside a window.
                        If (tempTriangles(0) <> -1) And (tempTriangles(1) <> -1) And (tempTriangles(2) <> -1) Then
                            triList.AddRange(tempTriangles)
                        End If
                    End If
                Next

                'Set the triangle array
                Surfaces = CType(triList.ToArray(GetType(Int16)), Int16())

                'Get Verts
                Dim tempVertsArray As Array = tagArray(index, 10)
                ' Each vertex row holds the position as a three-element value in column 0, the
                ' packed normal, binormal and tangent in columns 1 to 3, and packed u and v in
                ' columns 4 and 5.
                Dim tempVerts_len As Int32 = tempVertsArray.GetLength(0)
                ReDim Verts(tempVerts_len - 1)
                For v As Int32 = 0 To tempVerts_len - 1
                    Dim td3dVx As New PositionTexture
                    'position
                    td3dVx.X = tempVertsArray.GetValue(v, 0)(0)
                    td3dVx.Y = tempVertsArray.GetValue(v, 0)(1)
                    td3dVx.Z = tempVertsArray.GetValue(v, 0)(2)

                    'Check for bounding box corners
                    'Top corner
                    If td3dVx.X > bBox_Max.X Then bBox_Max.X = td3dVx.X
                    ' The box corners start at zero rather than at the first vertex, so the box
                    ' always contains the part's local origin; vertices with X from 2 to 5 give an
                    ' X range of 0 to 5.
                    If td3dVx.Y > bBox_Max.Y Then bBox_Max.Y = td3dVx.Y
                    If td3dVx.Z > bBox_Max.Z Then bBox_Max.Z = td3dVx.Z

                    'Bottom corner
                    If td3dVx.X < bBox_Min.X Then bBox_Min.X = td3dVx.X
                    If td3dVx.Y < bBox_Min.Y Then bBox_Min.Y = td3dVx.Y
                    If td3dVx.Z < bBox_Min.Z Then bBox_Min.Z = td3dVx.Z

                    'Normal
                    Dim temN() As Single = Decompress(tempVertsArray.GetValue(v, 1))
                    ' Decompress returns a three-element array for each packed vector.
                    td3dVx.nX = temN(0)
                    td3dVx.nY = temN(1)
                    td3dVx.nZ = temN(2)

                    'Binormal
                    Dim temB() As Single = Decompress(tempVertsArray.GetValue(v, 2))
                    td3dVx.bX = temB(0)
                    td3dVx.bY = temB(1)
                    td3dVx.bZ = temB(2)

                    'Tangent
                    Dim temT() As Single = Decompress(tempVertsArray.GetValue(v, 3))
                    td3dVx.tX = temT(0)
                    td3dVx.tY = temT(1)
                    td3dVx.tZ = temT(2)

                    'Map coords
                    'Decompress 6 point 10 values back to single point floats
                    td3dVx.u1 = DecompressShortToFloat(tempVertsArray.GetValue(v, 4)) * uScale
                    ' Both coordinates are scaled by the model-wide base map scales; for example,
                    ' a decoded u of 0.5 with a u-scale of 2 becomes 1.0.
                    td3dVx.v1 = DecompressShortToFloat(tempVertsArray.GetValue(v, 5)) * vScale

                    'Add it to the verts array
                    Verts(v) = td3dVx
                Next

                'Create and fill the mesh
                CreateMesh()
            End Sub
            ''' <summary>
            ''' Creates the mesh on the shared DirectX.xDevice in the managed pool. Without the
            ''' 32-bit flag the index buffer holds 16-bit indices, which matches the Int16 Surfaces
            ''' array. The face count Surfaces.Length \ 3 is exact, because triangles are added in
            ''' threes, and vertex data is written before index data, each between its own lock and
            ''' unlock.
            ''' </summary>
            Public Sub CreateMesh()
                lMesh = New Mesh(DirectX.xDevice, Surfaces.Length \ 3, Verts.Length, MeshFlags.Managed, VertexFormat.Position Or VertexFormat.Normal Or VertexFormat.Texture5)

                'Write the verts
                Dim vertData As DataStream = lMesh.LockVertexBuffer(LockFlags.None)
                vertData.WriteRange(Verts)
                lMesh.UnlockVertexBuffer()

                'Write the faces
                vertData = lMesh.LockIndexBuffer(LockFlags.None)
                vertData.WriteRange(Surfaces)
                lMesh.UnlockIndexBuffer()
            End Sub
        End Class
    End Class
    ''' <summary>
    ''' Built from one row of the tag's regions array; column 2 of that row holds its permutations.
    ''' </summary>
    Public Class StructureRegions
        Public Permutations() As StructurePermutations
        Public Sub New(ByVal index As Int32, ByVal tagArray As Array)
            'Get the geometries array data
            Dim tagGeometries As Array = tagArray.GetValue(index, 2)
            Dim tagGeometries_len As Int32 = tagGeometries.GetLength(0)
            ReDim Permutations(tagGeometries_len - 1)
            For g As Int32 = 0 To tagGeometries_len - 1
                Permutations(g) = New StructurePermutations(g, tagGeometries)
            Next
        End Sub
        Public Class StructurePermutations
            Public Details() As Int16
            ''' <summary>
            ''' Columns 3 to 7 hold five geometry indices, so Details(i) comes from column 3+i and
            ''' is read with DetailLevel value i, from 0 (SuperLow) to 4 (SuperHigh).
            ''' </summary>
            Public Sub New(ByVal index As Int32, ByVal tagArray As Array)
                ReDim Details(4)
                For i As Int32 = 0 To 4
                    Details(i) = tagArray.GetValue(index, 3 + i)
                Next
            End Sub
        End Class
    End Class

#End Region

    ''' <summary>
    ''' The values double as indices into StructurePermutations.Details.
    ''' </summary>
    Enum DetailLevel As Int32
        SuperLow = 0
        Low = 1
        Medium = 2
        High = 3
        SuperHigh = 4
    End Enum
End Class
