Imports System.Reflection
Imports System.Runtime.InteropServices
Imports SlimDX

''' <summary>
''' On the sample map, through frmMain's viewport and menus, Scenario and DirectX, and
''' the camera and picking they rest on. The sample BSP "sample_a" is a 20 x 20 floor at z = 0 with a
''' 6 x 6 square at z = 0.1 in its middle; placed objects are unit boxes standing on it.
''' </summary>
Public Class ViewTests
    Inherits SampleMapForm

    ''' <summary>A floor point away from the middle square and the objects.</summary>
    Private Shared ReadOnly Floor As New Vector3(5, -6, 0)

    Public Sub New()
        Application.DoEvents()
        form.tmrRender.Stop() ' the tests draw each frame themselves
        Application.AddMessageFilter(KeyMessages)
    End Sub

    Public Overrides Sub Dispose()
        Application.RemoveMessageFilter(KeyMessages)
        MyBase.Dispose()
    End Sub

#Region "Helpers"
    ''' <summary>Puts the camera at eye, looking at target, and draws a frame, which applies it.</summary>
    Private Shared Sub Aim(eye As Vector3, target As Vector3)
        DirectX.Camera.Position = eye
        DirectX.Camera.Angle = Vector3.Subtract(target, eye)
        DirectX.Camera.Update = True
        DirectX.Render()
    End Sub

    ''' <summary>Aims at target from 5 above and 2 behind it.</summary>
    Private Shared Sub AimAt(target As Vector3)
        Aim(New Vector3(target.X, target.Y - 2, target.Z + 5), target)
    End Sub

    Private Shared Function Centre() As Point
        Return New Point(xDevice.Viewport.Width \ 2, xDevice.Viewport.Height \ 2)
    End Function

    ''' <summary>Raises an event as Windows Forms does, through the control's protected On... method.</summary>
    Private Shared Sub Raise(target As Control, name As String, e As EventArgs)
        GetType(Control).GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    Private Sub Click(p As Point)
        Raise(form.viewport, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
        Raise(form.viewport, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
    End Sub

    ''' <summary>Holds the key of that X name for one frame.</summary>
    Private Shared Sub Press(key As String)
        Send(key, True)
        DirectX.Render()
        Send(key, False)
    End Sub

    ''' <summary>Presses or releases the key of that X name as a user's keyboard does (through the X server's test
    ''' extension), in a message loop that handles it as the program's own does (dialog keys first, which DoEvents skips)
    ''' until its message has come (or two seconds have passed).</summary>
    Private Shared Sub Send(key As String, down As Boolean)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        XTestFakeKeyEvent(display, XKeysymToKeycode(display, XStringToKeysym(key)), down, 0)
        XFlush(display)
        Using messageLoop As New ApplicationContext, timeout As New Timer With {.Interval = 2000, .Enabled = True}
            AddHandler timeout.Tick, Sub() messageLoop.ExitThread()
            KeyMessages.Arrived = Sub() messageLoop.ExitThread()
            Application.Run(messageLoop)
        End Using
    End Sub

    ''' <summary>Ends the test's message loop once a key message has come.</summary>
    Private Class KeyMessageWatch
        Implements IMessageFilter
        Public Arrived As Action

        Public Function PreFilterMessage(ByRef m As Windows.Forms.Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If (m.Msg = &H100 OrElse m.Msg = &H101) AndAlso Arrived IsNot Nothing Then Arrived() : Arrived = Nothing
            Return False
        End Function
    End Class
    Private Shared ReadOnly KeyMessages As New KeyMessageWatch

    ''' <summary>Draws frames until a second of drawing re-arms the once-a-second keys.</summary>
    Private Shared Sub WaitASecond()
        Dim armed As FieldInfo = GetType(DirectX).GetField("HalfSecond", BindingFlags.NonPublic Or BindingFlags.Static)
        Do Until CBool(armed.GetValue(Nothing))
            DirectX.Render()
        Loop
    End Sub

    ''' <summary>Clicks an item of the view's context menu, with the point in its Tag as frmMain shows it.</summary>
    Private Shared Sub Menu(p As Point, item As String)
        Dim cm As ContextMenuStrip = SelectedScenario.CreateContext()
        cm.Tag = p
        cm.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = item).PerformClick()
    End Sub

    Private Shared Function Count(block As String) As Integer
        Return CType(SelectedScenario.scnrTag(block), Array).GetLength(0)
    End Function

    Private Shared Function Cell(block As String, row As Integer, column As String) As Object
        Return CType(SelectedScenario.scnrTag(block), Array).GetValue(row, SelectedScenario.scnrTag.Xpe.FieldByName(block)(column))
    End Function

    ''' <summary>Within 0.02: the centre pixel's ray may pass half a pixel from the aimed point.</summary>
    Private Shared Sub Near(expected As Vector3, actual As Object())
        Assert.Equal(expected.X, actual(0), 0.02)
        Assert.Equal(expected.Y, actual(1), 0.02)
        Assert.Equal(expected.Z, actual(2), 0.02)
    End Sub

    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFlush(display As IntPtr) As Integer
    End Function
    <DllImport("libXtst.so.6")> Private Shared Function XTestFakeMotionEvent(display As IntPtr, screen As Integer, x As Integer, y As Integer, delay As ULong) As Integer
    End Function
    <DllImport("libXtst.so.6")> Private Shared Function XTestFakeButtonEvent(display As IntPtr, button As UInteger, press As Boolean, delay As ULong) As Integer
    End Function
    <DllImport("libXtst.so.6")> Private Shared Function XTestFakeKeyEvent(display As IntPtr, keycode As UInteger, press As Boolean, delay As ULong) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XStringToKeysym(name As String) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XKeysymToKeycode(display As IntPtr, keysym As IntPtr) As Byte
    End Function

    ''' <summary>Moves the X pointer to p on the viewport, or presses or releases the left or middle button there, as a user's mouse does.</summary>
    Private Sub Mouse(p As Point, Optional button As MouseButtons = MouseButtons.None, Optional down As Boolean = False)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero), at As Point = form.viewport.PointToScreen(p)
        If button = MouseButtons.None Then XTestFakeMotionEvent(display, -1, at.X, at.Y, 0) Else XTestFakeButtonEvent(display, If(button = MouseButtons.Left, 1UI, 2UI), down, 0)
        XFlush(display)
        Dim until As Date = Now.AddSeconds(2)
        Do
            Application.DoEvents()
        Loop Until If(button = MouseButtons.None, Control.MousePosition = at, ((Control.MouseButtons And button) <> 0) = down) OrElse Now > until
    End Sub
#End Region

#Region "The camera"
    ''' <summary>View > BSP moves the camera to that BSP's centre, and the next frame looks from there.</summary>
    <Fact>
    Public Sub BspMenuMovesTheCameraToThatBsp()
        Aim(New Vector3(0, -10, 10), Vector3.Zero)
        form.mnuBSP.DropDownItems(1).PerformClick()
        DirectX.Render()
        Assert.Equal(New Vector3(0, 0, -3), DirectX.Camera.Position)
        Assert.Equal(DirectX.Camera.View, xDevice.GetTransform(Direct3D9.TransformState.View))
    End Sub

    ''' <summary>CreateRay through a known camera meets the middle square (z = 0.1) before the floor (z = 0), and a corner ray misses the square.</summary>
    <Fact>
    Public Sub CreateRayHitsTheTriangleItShould()
        Aim(New Vector3(0, -10, 10), Vector3.Zero)
        Dim ray As Ray = DirectX.CreateRay(Matrix.Identity, Centre.X, Centre.Y), square, floor As Single
        Dim materials As List(Of bsp.Material) = SelectedScenario.BSPS(0).Lightmaps(0).Materials
        Assert.True(materials(1).lMesh.Intersects(ray, square))
        Assert.True(materials(0).lMesh.Intersects(ray, floor))
        Assert.True(square < floor)
        Dim hit As Vector3 = Vector3.Add(ray.Position, Vector3.Multiply(ray.Direction, square))
        Near(New Vector3(0, -0.1, 0.1), {hit.X, hit.Y, hit.Z})
        Assert.False(materials(1).lMesh.Intersects(DirectX.CreateRay(Matrix.Identity, 0, 0), square))
    End Sub

    <Fact>
    Public Sub BoxInFrustumKeepsABoxInViewAndDropsOneBehindTheCamera()
        Aim(New Vector3(0, -10, 10), Vector3.Zero)
        Assert.True(DirectX.BoxInFrustum(New Vector3(1, 1, 1), New Vector3(-1, -1, -1)))
        Assert.False(DirectX.BoxInFrustum(New Vector3(1, -19, 21), New Vector3(-1, -21, 19)))
    End Sub

    ''' <summary>Forward, right and up each step Speed x 0.04 (0.2); the view looks along Angle; the speed key's cycle goes 5 to 20.</summary>
    <Fact>
    Public Sub PitchedCameraMovesAndLooksAsItsKeysAsk()
        Dim c As New PitchedCamera
        c.Look(New Vector3(0, 1, Math.PI / 4))
        For Each d As PitchedCamera.MoveDirection In {PitchedCamera.MoveDirection.Forward, PitchedCamera.MoveDirection.Right, PitchedCamera.MoveDirection.Up}
            c.Move(d)
        Next
        Near(New Vector3(0.2, 0.2, 0.2), {c.Position.X, c.Position.Y, c.Position.Z})
        Dim v As Matrix = c.View, p As Vector3 = Vector3.Add(c.Position, c.Angle)
        Near(New Vector3(0, 0, -1), {p.X * v.M11 + p.Y * v.M21 + p.Z * v.M31 + v.M41, p.X * v.M12 + p.Y * v.M22 + p.Z * v.M32 + v.M42, p.X * v.M13 + p.Y * v.M23 + p.Z * v.M33 + v.M43})
        c.CycleSpeed()
        Assert.Equal(20, c.Speed)
    End Sub

    ''' <summary>W held on the form, with the middle button held on the view (through the X server's test extension), moves the camera forward in DirectX.Render.</summary>
    <Fact>
    Public Sub HeldKeyMovesTheCameraThroughRender()
        Aim(New Vector3(0, -10, 10), Vector3.Zero)
        Mouse(Centre)
        DirectX.Render()
        Mouse(Centre, MouseButtons.Middle, True)
        Dim before As Vector3 = DirectX.Camera.Position, angle As Vector3 = DirectX.Camera.Angle
        Press("w")
        Mouse(Centre, MouseButtons.Middle, False)
        Dim after As Vector3 = Vector3.Add(before, Vector3.Multiply(angle, DirectX.Camera.Speed * 0.04F))
        Near(after, {DirectX.Camera.Position.X, DirectX.Camera.Position.Y, DirectX.Camera.Position.Z})
    End Sub
#End Region

#Region "Pick, drag, nudge, copy and delete"
    ''' <summary>A click selects the object under the pixel.</summary>
    <Fact>
    Public Sub ClickSelectsTheObjectUnderThePixel()
        AimAt(New Vector3(-8, -4, 0.5))
        Click(Centre)
        Assert.Equal({"scenery", "palette"}, SelectedScenario.SelectedObject.blockName)
        Assert.Equal({0}, SelectedScenario.SelectedObject.hitIndex)
        Assert.Equal("scenery", SelectedScenario.SelectedObject.Extension)
    End Sub

    ''' <summary>A turned object is picked where it is drawn: the pyramid's second part, turned up above its first.</summary>
    <Fact>
    Public Sub TurnedObjectIsPickedWhereItIsDrawn()
        CType(SelectedScenario.scnrTag("bipeds"), Array).SetValue(New Single() {0, -Math.PI / 2, 0}, 0, SelectedScenario.scnrTag.Xpe.FieldByName("bipeds")("rotation"))
        AimAt(New Vector3(-6.5, -4, 1.5))
        Click(Centre)
        Assert.Equal("bipeds", SelectedScenario.SelectedObject.blockName(0))
    End Sub

    ''' <summary>Dragging the selection moves it to the BSP point under the cursor.</summary>
    <Fact>
    Public Sub DragMovesTheObjectOntoTheBsp()
        AimAt(New Vector3(-8, -4, 0.5))
        Click(Centre)
        Aim(New Vector3(5, -9, 4), Floor)
        Raise(form.viewport, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, Centre.X, Centre.Y, 0))
        Near(Floor, Cell("scenery", 0, "position"))
    End Sub

    ''' <summary>After a click on the view, each arrow, from its first press, and PageUp nudge by the step (0.1); numpad + makes the step 0.11.</summary>
    <Fact>
    Public Sub NudgeKeysMoveTheObjectByTheStep()
        AimAt(New Vector3(-8, -4, 0.5))
        Mouse(Centre)
        Mouse(Centre, MouseButtons.Left, True)
        Mouse(Centre, MouseButtons.Left, False)
        For Each nudge In {("Left", New Vector3(-8, -4.1, 0)), ("Right", New Vector3(-8, -4, 0)), ("Up", New Vector3(-8.1, -4, 0)), ("Down", New Vector3(-8, -4, 0)), ("Prior", New Vector3(-8, -4, 0.1))}
            Press(nudge.Item1)
            Near(nudge.Item2, Cell("scenery", 0, "position"))
        Next
        WaitASecond()
        Press("KP_Add")
        Press("Next")
        WaitASecond()
        Press("KP_Subtract")
        Near(New Vector3(-8, -4, -0.01), Cell("scenery", 0, "position"))
    End Sub

    ''' <summary>Insert appends a copy of the selected row; Delete removes it and clears the selection.</summary>
    <Fact>
    Public Sub InsertAndDeleteCopyAndDeleteTheSelectedRow()
        AimAt(New Vector3(-8, -4, 0.5))
        Click(Centre)
        Dim rows As Integer = Count("scenery")
        WaitASecond()
        Press("Insert")
        Assert.Equal(rows + 1, Count("scenery"))
        Assert.Equal(Cell("scenery", 0, "position"), Cell("scenery", rows, "position"))
        Press("Delete")
        Assert.Equal(rows, Count("scenery"))
        Assert.False(SelectedScenario.ObjectSelected)
    End Sub

    ''' <summary>From the menu, on an AI move position nested in encounters and squads.</summary>
    <Fact>
    Public Sub MenuCopiesAndDeletesANestedAiPoint()
        AimAt(New Vector3(2, -2, 0))
        Click(Centre)
        Assert.Equal({0, 0, 1}, SelectedScenario.SelectedObject.hitIndex)
        Dim squads As Xpe.Field = SelectedScenario.scnrTag.Xpe.FieldByName("encounters").FieldByName("squads")
        Dim moves = Function() CType(CType(Cell("encounters", 0, "squads"), Array).GetValue(0, squads("move positions")), Array).GetLength(0)
        Menu(Centre, "Copy Object")
        Assert.Equal(3, moves())
        Menu(Centre, "Delete Object")
        Assert.Equal(2, moves())
    End Sub
#End Region

#Region "Context menu, drop, screenshot"
    ''' <summary>Red and blue spawns and a teleporter pair (the next pair number, the exit 0.5 higher) are added where clicked.</summary>
    <Fact>
    Public Sub MenuAddsSpawnsAndATeleporterPairWhereClicked()
        Aim(New Vector3(5, -9, 4), Floor)
        Dim spawns As Integer = Count("player starting locations"), flags As Integer = Count("netgame flags")
        Menu(Centre, "Add Red Spawn")
        Menu(Centre, "Add Blue Spawn")
        Menu(Centre, "Add Teleporter Pair")
        For team As Short = 0 To 1
            Near(Floor, Cell("player starting locations", spawns + team, "position"))
            Assert.Equal(team, CShort(Cell("player starting locations", spawns + team, "team index")))
            Near(Vector3.Add(Floor, New Vector3(0, 0, 0.5F * team)), Cell("netgame flags", flags + team, "position"))
            Assert.Equal(6S + team, CShort(Cell("netgame flags", flags + team, "type")))
            Assert.Equal(1S, CShort(Cell("netgame flags", flags + team, "team index")))
        Next
    End Sub

    ''' <summary>Add Object places a tag from the tags folder; Change Object re-points a light fixture; Swap Shader sets the shader of the surface under the cursor.</summary>
    <Fact>
    Public Sub MenuAddsAndChangesObjectsAndSwapsTheShader()
        Aim(New Vector3(5, -9, 4), Floor)
        Answer("crate.scenery")
        Menu(Centre, "Add Object")
        Dim scenery As Integer = Count("scenery") - 1, palette As Integer = Count("scenery palette") - 1
        Dim crate As Integer = magicMap.Library.IndexByName("scenery\crate\crate", "scen")
        Assert.Equal(crate, CInt(Cell("scenery palette", palette, "name^")))
        Assert.Equal(palette, CInt(Cell("scenery", scenery, "type")))
        Near(Floor, Cell("scenery", scenery, "position"))
        Dim model As Tag = magicMap.Library(magicMap.Library(crate)("model")) ' imported from the Xbox tags, its model from the CE ones
        Assert.Equal("objects\crate\crate", model.Name)
        Assert.Equal(magicMap.Library.IndexByName("shaders\sample\box", "soso"), CInt(model("shaders")(0, 0)))
        DirectX.Render()

        AimAt(New Vector3(6, -4, 0.5))
        Click(Centre)
        Answer("torch.device_light_fixture")
        Menu(Centre, "Change Object")
        Assert.Equal(1S, CShort(Cell("light fixtures", 0, "type")))

        Aim(New Vector3(5, -9, 4), Floor)
        Answer("glass.shader_transparent_glass")
        Menu(Centre, "Swap Shader")
        Dim bsp As Tag = magicMap.Library(magicMap.Library.IndexByName("levels\sample\sample_a", "sbsp"))
        Dim lightmaps As Xpe.Field = bsp.Xpe.FieldByName("structure lightmaps")
        Dim materials As Array = CType(bsp("structure lightmaps"), Array).GetValue(0, lightmaps("structure materials"))
        Assert.Equal(magicMap.Library.IndexByName("shaders\sample\glass", "sgla"), CInt(materials.GetValue(0, lightmaps.FieldByName("structure materials")("shader"))))
        Assert.IsType(Of ShaderGlass)(SelectedScenario.BSPS(0).Lightmaps(0).Materials(0).Shader)
    End Sub

    ''' <summary>A light fixture dragged from the tree is placed where it is dropped, through its palette row.</summary>
    <Fact>
    Public Sub DroppedTagIsPlacedWhereDropped()
        Aim(New Vector3(5, -9, 4), Floor)
        Dim lamp As Integer = magicMap.Library.IndexByName("devices\lamp\lamp", "lifi"), rows As Integer = Count("light fixtures")
        Dim at As Point = form.viewport.PointToScreen(Centre)
        Raise(form.viewport, "DragDrop", New DragEventArgs(New DataObject(lamp), 0, at.X, at.Y, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal(rows + 1, Count("light fixtures"))
        Assert.Equal(0S, CShort(Cell("light fixtures", rows, "type")))
        Near(Floor, Cell("light fixtures", rows, "position"))
    End Sub

    ''' <summary>Home saves an image of the view's size under Screenshots.</summary>
    <Fact>
    Public Sub HomeWritesAScreenshot()
        Dim folder As String = IO.Path.Combine(Application.StartupPath, "Screenshots")
        Dim before As String() = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder), {})
        Press("Home")
        Dim shot As String = IO.Directory.GetFiles(folder).Except(before).Single()
        Using image As New Drawing.Bitmap(shot)
            Assert.Equal(xDevice.Viewport.Width, image.Width)
        End Using
        IO.File.Delete(shot)
    End Sub
#End Region
End Class
