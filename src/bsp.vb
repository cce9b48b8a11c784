Imports SlimDX
Imports SlimDX.Direct3D9
''' <summary>
''' A structure BSP ready to draw: per lightmap, its materials' meshes, bounds and shaders.
''' </summary>
Public Class bsp
    Public Class Material
        Public lMesh As Mesh
        Public bBox_Min, bBox_Max As Vector3
        Public Render As Boolean = True
        Public Shader As IShader
    End Class

    Public Class Lightmap
        Public Materials As New List(Of Material)
        Public Texture As Texture
    End Class

    Public Lightmaps As New List(Of Lightmap)
    ''' <summary>
    ''' The centre of the tag's world bounds.
    ''' </summary>
    Public vCenter As Vector3
    Private structureTag As Tag

    Public Sub New(ByVal structureTag As Tag)
        Me.structureTag = structureTag
        Dim lightmapBitmap As Integer = structureTag("lightmaps")
        Dim lmField As Xpe.Field = structureTag.Xpe.FieldByName("structure lightmaps")
        Dim lmRows As Array = structureTag("structure lightmaps")
        For a As Integer = 0 To lmRows.GetLength(0) - 1
            Dim lm As New Lightmap
            Dim bitmapIndex As Integer = lmRows.GetValue(a, lmField("bitmap"))
            If lightmapBitmap > -1 AndAlso bitmapIndex > -1 Then lm.Texture = ReturnBitmap(lightmapBitmap).Texture(bitmapIndex, True)
            Dim matRows As Array = lmRows.GetValue(a, lmField("structure materials"))
            For b As Integer = 0 To matRows.GetLength(0) - 1
                lm.Materials.Add(NewMaterial(matRows, b, lmField.FieldByName("structure materials"), structureTag("surfaces")))
            Next
            Lightmaps.Add(lm)
        Next
        Dim x() As Single = structureTag("world bounds x"), y() As Single = structureTag("world bounds y"), z() As Single = structureTag("world bounds z")
        vCenter = New Vector3((x(0) + x(1)) / 2, (y(0) + y(1)) / 2, (z(0) + z(1)) / 2)
    End Sub

    ''' <summary>
    ''' Material row b: its triangles are the "surface count" rows of the BSP's surfaces from row
    ''' "surfaces" on, each three indexes into its own vertices. Its uncompressed vertices hold the
    ''' rendered vertices (56 bytes: position, normal, binormal, tangent, u, v; as many as the count at
    ''' byte 4 of its "vertex buffer"), then, when the BSP is lightmapped, as many lightmap vertices
    ''' (20 bytes: normal, u, v), whose u, v go to u2, v2.
    ''' </summary>
    Private Function NewMaterial(ByVal rows As Array, ByVal b As Integer, ByVal field As Xpe.Field, ByVal surfaces As Array) As Material
        Dim m As New Material With {.Shader = ReturnShader(rows.GetValue(b, field("shader"))), .bBox_Min = New Vector3(Single.MaxValue, Single.MaxValue, Single.MaxValue), .bBox_Max = New Vector3(Single.MinValue, Single.MinValue, Single.MinValue)}
        Dim first As Integer = rows.GetValue(b, field("surfaces")), count As Integer = rows.GetValue(b, field("surface count"))
        Dim data() As Byte = rows.GetValue(b, field("uncompressed vertices"))
        Dim n As Integer = BitConverter.ToInt32(rows.GetValue(b, field("vertex buffer")), 4)
        If count = 0 OrElse n = 0 Then Return m

        Dim f = Function(offset As Integer) BitConverter.ToSingle(data, offset)
        Dim verts(n - 1) As PositionTexture
        For v As Integer = 0 To n - 1
            Dim p As Integer = v * 56
            verts(v) = New PositionTexture With {.X = f(p), .Y = f(p + 4), .Z = f(p + 8), .nX = f(p + 12), .nY = f(p + 16), .nZ = f(p + 20), .bX = f(p + 24), .bY = f(p + 28), .bZ = f(p + 32), .tX = f(p + 36), .tY = f(p + 40), .tZ = f(p + 44), .u1 = f(p + 48), .v1 = f(p + 52)}
            If data.Length >= n * 76 Then verts(v).u2 = f(n * 56 + v * 20 + 12) : verts(v).v2 = f(n * 56 + v * 20 + 16)
            m.bBox_Min = New Vector3(Math.Min(m.bBox_Min.X, verts(v).X), Math.Min(m.bBox_Min.Y, verts(v).Y), Math.Min(m.bBox_Min.Z, verts(v).Z))
            m.bBox_Max = New Vector3(Math.Max(m.bBox_Max.X, verts(v).X), Math.Max(m.bBox_Max.Y, verts(v).Y), Math.Max(m.bBox_Max.Z, verts(v).Z))
        Next
        Dim indices(count * 3 - 1) As Short
        For s As Integer = 0 To count * 3 - 1
            indices(s) = surfaces.GetValue(first + s \ 3, s Mod 3)
        Next

        m.lMesh = New Mesh(xDevice, count, n, MeshFlags.Managed, VertexFormat.Position Or VertexFormat.Normal Or VertexFormat.Texture5)
        m.lMesh.LockVertexBuffer(LockFlags.None).WriteRange(verts)
        m.lMesh.UnlockVertexBuffer()
        m.lMesh.LockIndexBuffer(LockFlags.None).WriteRange(indices)
        m.lMesh.UnlockIndexBuffer()
        Return m
    End Function

    ''' <summary>
    ''' The ray under viewport pixel (x, y), and the nearest material it hits: its ray distance,
    ''' lightmap a and material b, or a = -1 when it hits none.
    ''' </summary>
    Private Function Pick(ByVal x As Integer, ByVal y As Integer, ByRef ray As Ray, ByRef a As Integer, ByRef b As Integer) As Single
        ray = DirectX.CreateRay(Matrix.Identity, x, y)
        Dim nearest As Single = Single.MaxValue, distance As Single
        a = -1
        For l As Integer = 0 To Lightmaps.Count - 1
            For m As Integer = 0 To Lightmaps(l).Materials.Count - 1
                Dim lMesh As Mesh = Lightmaps(l).Materials(m).lMesh
                If lMesh IsNot Nothing AndAlso lMesh.Intersects(ray, distance) AndAlso distance < nearest Then nearest = distance : a = l : b = m
            Next
        Next
        Return nearest
    End Function

    ''' <summary>
    ''' The BSP point under viewport pixel (x, y). Where the ray hits no surface, the point of the
    ''' ray nearest the BSP's centre.
    ''' </summary>
    Public Function GetVector(ByVal x As Integer, ByVal y As Integer) As Vector3
        Dim ray As Ray, a, b As Integer
        Dim t As Single = Pick(x, y, ray, a, b)
        If a = -1 Then t = Math.Max(0, Vector3.Dot(Vector3.Subtract(vCenter, ray.Position), ray.Direction) / Vector3.Dot(ray.Direction, ray.Direction))
        Return Vector3.Add(ray.Position, Vector3.Multiply(ray.Direction, t))
    End Function

    ''' <summary>
    ''' Gives the material under viewport pixel (x, y) the shader at library index tagIndex, in the
    ''' view and in the tag's material "shader" cell. A pixel on no surface changes nothing.
    ''' </summary>
    Public Sub SetShader(ByVal x As Integer, ByVal y As Integer, ByVal tagIndex As Integer)
        Dim ray As Ray, a, b As Integer
        Pick(x, y, ray, a, b)
        If a = -1 Then Exit Sub
        Lightmaps(a).Materials(b).Shader = ReturnShader(tagIndex)
        Dim lmField As Xpe.Field = structureTag.Xpe.FieldByName("structure lightmaps")
        Dim matRows As Array = structureTag("structure lightmaps").GetValue(a, lmField("structure materials"))
        matRows.SetValue(tagIndex, b, lmField.FieldByName("structure materials")("shader"))
        structureTag.Update()
    End Sub

    ''' <summary>
    ''' Draws each material in view whose Render flag is set, through its shader's passes with the
    ''' lightmap's texture, or once as it is when it has no shader.
    ''' </summary>
    Public Sub Render(ByVal xDevice As Device)
        xDevice.SetTransform(TransformState.World, Matrix.Identity)
        For Each lm As Lightmap In Lightmaps
            For Each m As Material In lm.Materials
                If m.lMesh Is Nothing OrElse Not m.Render OrElse Not BoxInFrustum(m.bBox_Max, m.bBox_Min) Then Continue For
                If m.Shader Is Nothing Then
                    m.lMesh.DrawSubset(0)
                    Continue For
                End If
                For pass As Integer = 0 To m.Shader.BeginShader(lm.Texture) - 1
                    m.Shader.BeginPass(pass)
                    m.lMesh.DrawSubset(0)
                    m.Shader.EndPass()
                Next
                m.Shader.EndShader()
            Next
        Next
    End Sub
End Class
