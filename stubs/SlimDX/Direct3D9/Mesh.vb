' Stand-in for the SlimDX library (managed DirectX): a D3DX mesh that keeps the triangles written to
' it (or read from a text .x file) so that rays can be tested against them.
Imports System.Text.RegularExpressions

Namespace Direct3D9
    Public Class Mesh
        Inherits ComObject

        Private positions As Vector3() = {}
        Private indices As Integer() = {}
        Private vertexData, indexData As DataStream

        Public Sub New(device As Device, faceCount As Integer, vertexCount As Integer, options As MeshFlags, fvf As VertexFormat)
        End Sub

        ''' <summary>Reads the first Mesh block of a text .x file: vertex count, positions, face count, then faces
        ''' (count; indices), fans of more than three corners split into triangles.</summary>
        Public Shared Function FromStream(device As Device, stream As IO.Stream, flags As MeshFlags) As Mesh
            Dim text As String = Regex.Replace(New IO.StreamReader(stream).ReadToEnd(), "(//|#)[^\n]*", "")
            Dim block As Match = Regex.Match(text, "(?<!template\s*)\bMesh\b\s*\w*\s*\{")
            If Not text.StartsWith("xof ") OrElse Not block.Success Then Throw New Direct3D9Exception("No text .x Mesh block found.")
            Dim n As Double() = Regex.Matches(text.Substring(block.Index + block.Length), "-?\d+(\.\d*)?([eE][-+]?\d+)?").Cast(Of Match)().
                Select(Function(m) Double.Parse(m.Value, Globalization.CultureInfo.InvariantCulture)).ToArray()
            Dim mesh As New Mesh(device, 0, 0, flags, VertexFormat.Position)
            ReDim mesh.positions(CInt(n(0)) - 1)
            For v As Integer = 0 To mesh.positions.Length - 1
                mesh.positions(v) = New Vector3(n(1 + v * 3), n(2 + v * 3), n(3 + v * 3))
            Next
            Dim at As Integer = 1 + mesh.positions.Length * 3, faces As New List(Of Integer)
            For f As Integer = 1 To CInt(n(at))
                Dim corners As Integer = CInt(n(at + 1))
                For c As Integer = 2 To corners - 1
                    faces.AddRange({CInt(n(at + 2)), CInt(n(at + 1 + c)), CInt(n(at + 2 + c))})
                Next
                at += corners + 1
            Next
            mesh.indices = faces.ToArray()
            Return mesh
        End Function

        Public Sub OptimizeInPlace(flags As MeshOptimizeFlags)
        End Sub

        Public Sub DrawSubset(subset As Integer)
        End Sub

        Public Function LockVertexBuffer(flags As LockFlags) As DataStream
            vertexData = New DataStream
            Return vertexData
        End Function

        ''' <summary>Takes each vertex's position from the first three Singles of the records written.</summary>
        Public Sub UnlockVertexBuffer()
            Dim b As Byte() = vertexData.Bytes.ToArray(), stride As Integer = vertexData.ElementSize
            positions = New Vector3(If(stride = 0, 0, b.Length \ stride) - 1) {}
            For v As Integer = 0 To positions.Length - 1
                positions(v) = New Vector3(BitConverter.ToSingle(b, v * stride), BitConverter.ToSingle(b, v * stride + 4), BitConverter.ToSingle(b, v * stride + 8))
            Next
        End Sub

        Public Function LockIndexBuffer(flags As LockFlags) As DataStream
            indexData = New DataStream
            Return indexData
        End Function

        ''' <summary>16-bit indices, three to a triangle.</summary>
        Public Sub UnlockIndexBuffer()
            Dim b As Byte() = indexData.Bytes.ToArray()
            indices = New Integer(b.Length \ 2 - 1) {}
            For i As Integer = 0 To indices.Length - 1
                indices(i) = BitConverter.ToUInt16(b, i * 2)
            Next
        End Sub

        ''' <summary>As D3DXIntersect: the nearest hit on either side of any triangle, distance being t in
        ''' Position + t·Direction (t >= 0); degenerate triangles are skipped.</summary>
        Public Function Intersects(ray As Ray, ByRef distance As Single) As Boolean
            distance = Single.MaxValue
            For f As Integer = 0 To indices.Length \ 3 - 1
                Dim a As Integer = indices(f * 3), b As Integer = indices(f * 3 + 1), c As Integer = indices(f * 3 + 2)
                If Math.Max(a, Math.Max(b, c)) >= positions.Length Then Continue For
                Dim edge1 As Vector3 = Vector3.Subtract(positions(b), positions(a)), edge2 As Vector3 = Vector3.Subtract(positions(c), positions(a))
                Dim p As Vector3 = Vector3.Cross(ray.Direction, edge2)
                Dim det As Single = Vector3.Dot(edge1, p)
                If det = 0 Then Continue For
                Dim s As Vector3 = Vector3.Subtract(ray.Position, positions(a)), q As Vector3 = Vector3.Cross(s, edge1)
                Dim u As Single = Vector3.Dot(s, p) / det, v As Single = Vector3.Dot(ray.Direction, q) / det, t As Single = Vector3.Dot(edge2, q) / det
                If u >= 0 AndAlso v >= 0 AndAlso u + v <= 1 AndAlso t >= 0 AndAlso t < distance Then distance = t
            Next
            Return distance < Single.MaxValue
        End Function
    End Class
End Namespace
