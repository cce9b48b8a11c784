' Represents a placed object whose appearance comes from the model its tag references, resolved
' through the shared model cache, and supports drawing, occlusion drawing and ray picking. Tags
' whose library name contains the emitters path get no model and are drawn and picked as a box at
' one hundredth scale. The constructor and the TagHasChanged handler both recompute the name and
' this choice, so an edited tag can switch between the two cases. Dispose detaches the handler and
' disposes the model.
Imports SlimDX
Imports SlimDX.Direct3D9

Public Class Obje : Implements IRenderable
    Private objModel As Model
    Public name As String
    Private UnseenModel As Boolean = False
    Private sourceTag As Magic.Core.Tag
    Public Sub New(ByVal objTag As Magic.Core.Tag)
        AddHandler objTag.TagHasChanged, AddressOf Changed
        sourceTag = objTag
        ' The name is found by mapping the tag to its ID and the ID to its library index.
        Dim tagid = MagicInterface.magicMap.Library.IDByTag(objTag)
        Dim index = MagicInterface.magicMap.Library.IndexByID(tagid)
        name = MagicInterface.magicMap.Library.GetName(index)
        ' A negative model index makes ReturnModel give Nothing, and Render then draws nothing for
        ' this object.
        Dim Model As Object = objTag("model")
        If name.Contains("scenery\emitters\") Then
            UnseenModel = True
        Else
            Me.objModel = ReturnModel(Model)
        End If
    End Sub
    Public Sub Changed(ByVal objTag As Magic.Core.Tag)
        Dim tagid = MagicInterface.magicMap.Library.IDByTag(objTag)
        Dim index = MagicInterface.magicMap.Library.IndexByID(tagid)
        name = MagicInterface.magicMap.Library.GetName(index)
        Dim Model As Object = objTag("model")
        If name.Contains("scenery\emitters\") Then
            UnseenModel = True
            Me.objModel = Nothing
        Else
            UnseenModel = False
            Me.objModel = ReturnModel(Model)
        End If
    End Sub
    Public Sub Render(ByVal xDevice As Device) Implements IRenderable.Render
        If Not objModel Is Nothing AndAlso UnseenModel = False Then
            objModel.Render(xDevice)
        ElseIf UnseenModel = True Then
            ' The scale is multiplied on the left so it applies in object space before the
            ' existing world transform, and the device keeps the scaled transform afterward.
            Dim worldMatrix As Matrix = xDevice.GetTransform(TransformState.World)
            worldMatrix = Matrix.Multiply(Matrix.Scaling(0.01, 0.01, 0.01), worldMatrix)
            xDevice.SetTransform(TransformState.World, worldMatrix)
            Scenario.RenderBox(Color.SteelBlue)
        End If
    End Sub
    Public Sub OccludeRender(xDevice As Device)
        If Not objModel Is Nothing AndAlso UnseenModel = False Then
            objModel.OccludeRender(xDevice)
        ElseIf UnseenModel = True Then
            Dim worldMatrix As Matrix = xDevice.GetTransform(TransformState.World)
            worldMatrix = Matrix.Multiply(Matrix.Scaling(0.01, 0.01, 0.01), worldMatrix)
            xDevice.SetTransform(TransformState.World, worldMatrix)
            boxMesh.DrawSubset(0)
        End If
    End Sub
    Public Sub Dispose()
        If Not sourceTag Is Nothing Then RemoveHandler sourceTag.TagHasChanged, AddressOf Changed
        If Not objModel Is Nothing Then objModel.Dispose()
    End Sub

    Public Function Intercept(ByVal eX As Integer, ByVal eY As Integer, ByVal pMatrix As Matrix, ByRef Distance As Single) As Boolean
        'Assume that intercept takes place outside of the frustum
        Distance = Single.MaxValue
        If IsNothing(objModel) = True Then
            If UnseenModel = True Then
                pMatrix = Matrix.Multiply(Matrix.Scaling(0.01, 0.01, 0.01), pMatrix)
                Dim locRay As Ray = CreateRay(pMatrix, eX, eY)
                ' Scaling the picking matrix the same way as Render puts the ray in the box's
                ' space; a miss falls through to the end of the function, which returns False.
                If boxMesh.Intersects(locRay, Distance) Then
                    Return True
                Else
                End If
            Else
                Return False
            End If
        Else
            ' The model reports Single.MaxValue when the ray misses it.
            Distance = objModel.Intercept(CreateRay(pMatrix, eX, eY))
            If Distance = Single.MaxValue Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

End Class
