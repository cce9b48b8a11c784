Imports SlimDX
Imports SlimDX.Direct3D9
''' <summary>
''' A structure BSP ready to draw: per lightmap, its materials' meshes and bounds.
''' </summary>
Public Class bsp
    Public Class Material
        Public lMesh As Mesh
        Public bBox_Min, bBox_Max As Vector3
        Public Render As Boolean = True
    End Class

    Public Class Lightmap
        Public Materials As New List(Of Material)
    End Class

    Public Lightmaps As New List(Of Lightmap)
    Public vCenter As Vector3

    Public Sub New(ByVal structureTag As Tag)
    End Sub

    Public Function GetVector(ByVal x As Integer, ByVal y As Integer) As Vector3
    End Function

    Public Sub SetShader(ByVal x As Integer, ByVal y As Integer, ByVal tagIndex As Integer)
    End Sub

    Public Sub Render(ByVal xDevice As Device)
    End Sub
End Class
