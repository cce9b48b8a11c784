' Sets up and drives a Direct3D 9 viewport through SlimDX: device creation, DirectInput keyboard
' and mouse, frustum culling, occlusion queries, the per-frame render loop and an on-screen
' message list. InitializeDX must run first, because every other routine uses the device, font,
' line drawer, effects and input devices it creates. Render is the per-frame entry: it reads input
' through GetInput, moves the camera, rebuilds the frustum planes used by BoxInFrustum, draws the
' model, scenario, messages and axis arrows, then presents. Device loss is tracked in
' isDeviceLost, which makes the next Render call go through AttemptRecovery instead of drawing,
' and window resizes go through the same release-then-reset path.
Imports SlimDX

Module DirectX

    ''' <summary>
    ''' The one device that all drawing, queries and resources here use; it stays Nothing until
    ''' InitializeDX succeeds.
    ''' </summary>
    Public xDevice As SlimDX.Direct3D9.Device

    'D3D Mesh
    Public boxMesh As SlimDX.Direct3D9.Mesh

    'D3D Line Drawer
    Private lineDrawer As SlimDX.Direct3D9.Line

    'D3D Font Drawer
    Private xFont As SlimDX.Direct3D9.Font

    'DirectInput Mouse/Keyboard
    Private xMouse As SlimDX.DirectInput.Mouse
    ''' <summary>
    ''' Both input devices are acquired in foreground, nonexclusive mode, so they lose acquisition
    ''' when the window goes to the background; GetInput re-acquires them every frame.
    ''' </summary>
    Private xKeyboard As SlimDX.DirectInput.Keyboard

    'D3D Occlusion Query Components
    Private presentParams As SlimDX.Direct3D9.PresentParameters
    ''' <summary>
    ''' The query, render target, surface and texture stay Nothing until the first OcclusionCull
    ''' call runs SetupOccluder.
    ''' </summary>
    Private occlusionQuery As SlimDX.Direct3D9.Query
    Private occlusionRender As SlimDX.Direct3D9.RenderToSurface
    Private occlusionSurface As SlimDX.Direct3D9.Surface
    Private occlusionTexture As SlimDX.Direct3D9.Texture

    'Drawing Frame Rate
    Private Seconds As Long
    ''' <summary>
    ''' FPS counts frames in the current measuring window and RealFPS holds the count from the last
    ''' complete window, which is what gets drawn; Seconds holds the window's accumulated render
    ''' time in TimeSpan ticks.
    ''' </summary>
    Private FPS As Integer
    Private RealFPS As Integer

    'AABB's
    Public bBox_Min As SlimDX.Vector3
    Public bBox_Max As SlimDX.Vector3
    ''' <summary>
    ''' Written only by MouseChange.
    ''' </summary>
    Private MouseDown As Boolean = False

    'Camera Keys
    Private kUp As SlimDX.DirectInput.Key
    ''' <summary>
    ''' Filled in by InitializeDX; GetInput tests them only while mouse button index 2 is held.
    ''' </summary>
    Private kDown As SlimDX.DirectInput.Key
    Private kLeft As SlimDX.DirectInput.Key
    Private kRight As SlimDX.DirectInput.Key
    Private kForward As SlimDX.DirectInput.Key
    Private kBackward As SlimDX.DirectInput.Key
    Private kSpeed As SlimDX.DirectInput.Key

    'Actions
    Private HalfSecond As Boolean = False
    ''' <summary>
    ''' The view and projection matrices come from this camera; setting Camera.Update makes the next
    ''' Render push them to the device and rebuild the frustum planes.
    ''' </summary>
    Public Camera As New PitchedCamera
    ''' <summary>
    ''' Accumulates the relative DirectInput mouse deltas, so it is a virtual position that is not
    ''' clamped to the viewport and can grow without bound.
    ''' </summary>
    Private LastMousePos As Point = New Point(0, 0)

    'Arrow
    Private LineColorX1 As Color = Color.Blue
    ''' <summary>
    ''' GetInput sets all six to white each frame and then colours only the arrows whose move key is
    ''' held, so an arrow stays highlighted only while its key is down.
    ''' </summary>
    Private LineColorY1 As Color = Color.Green
    Private LineColorZ1 As Color = Color.Red
    Private LineColorX2 As Color = Color.Blue
    Private LineColorY2 As Color = Color.Green
    Private LineColorZ2 As Color = Color.Red

    'Message
    Public Structure Message
        ''' <summary>
        ''' Used as the text alpha; it starts at 255 and Render lowers it by one for each frame the
        ''' message is drawn.
        ''' </summary>
        Public Alpha As Short
        Public Text As String

        ''' <summary>
        ''' A new message always starts fully opaque, so it lasts 255 drawn frames before
        ''' CheckMessages removes it.
        ''' </summary>
        Public Sub New(ByVal Text As String)
            Me.Text = Text
            Me.Alpha = 255
        End Sub
    End Structure

    ''' <summary>
    ''' Holds boxed Message structures, so reading an item yields a copy and any change has to be
    ''' stored back with Messages.Item(a) = ..., as Render does.
    ''' </summary>
    Private Messages As New ArrayList

    'Viewable Array
    Public Structure FrustumPlane
        ''' <summary>
        ''' Plane in the form normal·p + distance = 0; a positive value for a point means it is on
        ''' the inner side of the frustum.
        ''' </summary>
        Public m_normal As SlimDX.Vector3
        Public m_distance As Double

        ''' <summary>
        ''' Scales the normal to unit length and the distance by the same factor, which keeps the
        ''' plane the same but makes DistanceToPoint return true distances; a zero-length normal
        ''' would divide by zero and leave Infinity or NaN components.
        ''' </summary>
        Public Sub Normalise()
            Dim length As Single = CType(Math.Sqrt(m_normal.X * m_normal.X + m_normal.Y * m_normal.Y + m_normal.Z * m_normal.Z), Single)
            m_normal.X = m_normal.X / length
            m_normal.Y = m_normal.Y / length
            m_normal.Z = m_normal.Z / length
            m_distance = m_distance / length
        End Sub

        ''' <summary>
        ''' Signed distance of the point from the plane, which is only a real distance after
        ''' Normalise has run.
        ''' </summary>
        Public Function DistanceToPoint(ByVal pnt As SlimDX.Vector3) As Single
            Return Vector3.Dot(m_normal, pnt) + m_distance
        End Function
    End Structure

    ''' <summary>
    ''' Six planes filled by GeneratePlanes in the order left, right, top, bottom, near, far.
    ''' </summary>
    Private m_frustumPlanes(5) As FrustumPlane

    ''' <summary>
    ''' Set when Reset, the lost-device callbacks or Present report a lost device; while it is True,
    ''' Render only attempts recovery and draws nothing.
    ''' </summary>
    Private isDeviceLost As Boolean = False

    'Speeds
    Private adjuster As Integer = 10

    ''' <summary>
    ''' Each of the five effects is loaded once by CreateShaders and must also appear in DeviceLost
    ''' and DeviceReset, otherwise a device reset would fail.
    ''' </summary>
    Public shaderEffect As SlimDX.Direct3D9.Effect
    Public sosoEffect As SlimDX.Direct3D9.Effect
    Public sglaEffect As SlimDX.Direct3D9.Effect
    Public senvEffect As SlimDX.Direct3D9.Effect
    Public swatEffect As SlimDX.Direct3D9.Effect
    ''' <summary>
    ''' Compiles each effect from an embedded resource against xDevice, so it can only run after the
    ''' device exists; a failing resource throws out of here because nothing is caught.
    ''' </summary>
    Public Sub CreateShaders()
        shaderEffect = SlimDX.Direct3D9.Effect.FromStream(xDevice, New System.IO.MemoryStream(My.Resources.shader), Nothing, Nothing, 0, SlimDX.Direct3D9.ShaderFlags.None)
        sosoEffect = SlimDX.Direct3D9.Effect.FromStream(xDevice, New System.IO.MemoryStream(My.Resources.shader_model), Nothing, Nothing, 0, SlimDX.Direct3D9.ShaderFlags.None)
        sglaEffect = SlimDX.Direct3D9.Effect.FromStream(xDevice, New System.IO.MemoryStream(My.Resources.shader_transparent_glass), Nothing, Nothing, 0, SlimDX.Direct3D9.ShaderFlags.None)
        senvEffect = SlimDX.Direct3D9.Effect.FromStream(xDevice, New System.IO.MemoryStream(My.Resources.shader_environment), Nothing, Nothing, 0, SlimDX.Direct3D9.ShaderFlags.None)
        swatEffect = SlimDX.Direct3D9.Effect.FromStream(xDevice, New System.IO.MemoryStream(My.Resources.shader_transparent_water), Nothing, Nothing, 0, SlimDX.Direct3D9.ShaderFlags.None)
    End Sub

    'Generate the planes for the viewing frustum
    Public Sub GeneratePlanes()
        ' Combines view and projection without a world matrix, so the extracted planes are in
        ' world space and any box given to BoxInFrustum must be in world coordinates too.
        Dim CombinedMatrix As Matrix = Matrix.Multiply(xDevice.GetTransform(SlimDX.Direct3D9.TransformState.View), xDevice.GetTransform(SlimDX.Direct3D9.TransformState.Projection))

        ' Each plane is a sum or difference of the fourth column and one other column of the
        ' row-vector combined matrix; this one is column 4 plus column 1, the left clip plane x >=
        ' -w.
        m_frustumPlanes(0).m_normal.X = CombinedMatrix.M14 + CombinedMatrix.M11
        m_frustumPlanes(0).m_normal.Y = CombinedMatrix.M24 + CombinedMatrix.M21
        m_frustumPlanes(0).m_normal.Z = CombinedMatrix.M34 + CombinedMatrix.M31
        m_frustumPlanes(0).m_distance = CombinedMatrix.M44 + CombinedMatrix.M41

        m_frustumPlanes(1).m_normal.X = CombinedMatrix.M14 - CombinedMatrix.M11
        m_frustumPlanes(1).m_normal.Y = CombinedMatrix.M24 - CombinedMatrix.M21
        m_frustumPlanes(1).m_normal.Z = CombinedMatrix.M34 - CombinedMatrix.M31
        m_frustumPlanes(1).m_distance = CombinedMatrix.M44 - CombinedMatrix.M41

        m_frustumPlanes(2).m_normal.X = CombinedMatrix.M14 - CombinedMatrix.M12
        m_frustumPlanes(2).m_normal.Y = CombinedMatrix.M24 - CombinedMatrix.M22
        m_frustumPlanes(2).m_normal.Z = CombinedMatrix.M34 - CombinedMatrix.M32
        m_frustumPlanes(2).m_distance = CombinedMatrix.M44 - CombinedMatrix.M42

        m_frustumPlanes(3).m_normal.X = CombinedMatrix.M14 + CombinedMatrix.M12
        m_frustumPlanes(3).m_normal.Y = CombinedMatrix.M24 + CombinedMatrix.M22
        m_frustumPlanes(3).m_normal.Z = CombinedMatrix.M34 + CombinedMatrix.M32
        m_frustumPlanes(3).m_distance = CombinedMatrix.M44 + CombinedMatrix.M42

        ' Direct3D clip space keeps z between 0 and w, so the near plane is z >= 0 and uses the
        ' third column alone, while the far plane below uses column 4 minus column 3.
        m_frustumPlanes(4).m_normal.X = CombinedMatrix.M13
        m_frustumPlanes(4).m_normal.Y = CombinedMatrix.M23
        m_frustumPlanes(4).m_normal.Z = CombinedMatrix.M33
        m_frustumPlanes(4).m_distance = CombinedMatrix.M43

        m_frustumPlanes(5).m_normal.X = CombinedMatrix.M14 - CombinedMatrix.M13
        m_frustumPlanes(5).m_normal.Y = CombinedMatrix.M24 - CombinedMatrix.M23
        m_frustumPlanes(5).m_normal.Z = CombinedMatrix.M34 - CombinedMatrix.M33
        m_frustumPlanes(5).m_distance = CombinedMatrix.M44 - CombinedMatrix.M43

        ' Normalising all six lets BoxInFrustum compare its distances and extents in world units.
        For a As Integer = 0 To 5 Step 1
            m_frustumPlanes(a).Normalise()
        Next
    End Sub

    'Is a given AABB inside the frustum (uses Separating Axis Theorem and its just faster)
    Public Function BoxInFrustum(ByVal max As SlimDX.Vector3, ByVal min As SlimDX.Vector3) As Boolean
        ' Turns the box into a centre and half-size; for example max (4,2,2) and min (-2,0,0) give
        ' centre (1,1,1) and extent (3,1,1). Note the parameter order: max first, then min.
        Dim Center As SlimDX.Vector3 = Vector3.Multiply(Vector3.Add(max, min), 0.5F)
        Dim BoxExtent As SlimDX.Vector3 = Vector3.Subtract(max, Center)

        Dim PlaneEq As Single = 0, Extent As Single = 0

        For x As Integer = 0 To 5 Step 1
            PlaneEq = (Center.X * m_frustumPlanes(x).m_normal.X) + (Center.Y * m_frustumPlanes(x).m_normal.Y) + (Center.Z * m_frustumPlanes(x).m_normal.Z) + m_frustumPlanes(x).m_distance
            ' The box's projected half-length along the plane normal: the farthest any corner can
            ' reach toward the plane's positive side from the centre.
            Extent = (BoxExtent.X * Math.Abs(m_frustumPlanes(x).m_normal.X)) + (BoxExtent.Y * Math.Abs(m_frustumPlanes(x).m_normal.Y)) + (BoxExtent.Z * Math.Abs(m_frustumPlanes(x).m_normal.Z))

            ' If even the most favourable corner is behind a plane, the whole box is outside. With
            ' normal (1,0,0), distance 0, centre (-4,0,0) and extent (1,1,1), the value is -4 + 1
            ' = -3, so the box is rejected. Boxes near frustum corners can pass every plane while
            ' still being outside, so True means possibly visible.
            If ((PlaneEq + Extent) < 0) Then
                Return False
            End If
        Next

        ' Reached only when no plane rejected the box.
        Return True
    End Function

    'Resize
    Public Sub Resize()
        ' A minimized form or one with a zero-height or zero-width client area is left alone,
        ' because resetting to a zero-size back buffer is not possible.
        If CType(tViewport.Parent, Form).WindowState = FormWindowState.Minimized Then
            Exit Sub
        ElseIf CType(tViewport.Parent, Form).ClientRectangle.Height = 0 Then
            Exit Sub
        ElseIf CType(tViewport.Parent, Form).ClientRectangle.Width = 0 Then
            Exit Sub
        Else
            ' The new back buffer size is taken from the viewport control rather than from the
            ' form's client area.
            presentParams.BackBufferHeight = tViewport.Height
            presentParams.BackBufferWidth = tViewport.Width
            ' DeviceLost must come before DeviceReset: the D3DX line, font and effects have to
            ' release their device-dependent resources before Reset is called, or Reset fails.
            DeviceLost()
            DeviceReset()
        End If
    End Sub

    ''' <summary>
    ''' The control Direct3D renders into; InitializeDX stores it, and Resize, MouseChange and the
    ''' resize handler depend on it.
    ''' </summary>
    Private tViewport As System.Windows.Forms.Control
    'Initialize DX
    Public Function InitializeDX(ByVal Viewport As System.Windows.Forms.Control) As Boolean
        ' Stored first because Resize reads its parent form and size.
        tViewport = Viewport

        'Initialize Managers
        Managers.Initialize()

        'Initialize DirectInput
        Dim xDirectInput As SlimDX.DirectInput.DirectInput
        ' Any DirectInput failure shows a message box and makes InitializeDX return False before
        ' any Direct3D object exists.
        Try
            xDirectInput = New SlimDX.DirectInput.DirectInput
            xKeyboard = New SlimDX.DirectInput.Keyboard(xDirectInput)
            xKeyboard.SetCooperativeLevel(Viewport.Parent, SlimDX.DirectInput.CooperativeLevel.Nonexclusive Or SlimDX.DirectInput.CooperativeLevel.Foreground)
            xKeyboard.Acquire()

            xMouse = New SlimDX.DirectInput.Mouse(xDirectInput)
            xMouse.SetCooperativeLevel(Viewport.Parent, SlimDX.DirectInput.CooperativeLevel.Nonexclusive Or SlimDX.DirectInput.CooperativeLevel.Foreground)
            xMouse.Acquire()
        Catch ex As Exception
            MsgBox("DirectInput failed." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fatal Error")
            Return False
        End Try

        'Initialize DirectX
        Dim d3D As New SlimDX.Direct3D9.Direct3D
        ' Reads the capabilities of adapter 0 with a hardware device, which is the same adapter
        ' the device below is created on.
        Dim devCaps As SlimDX.Direct3D9.Capabilities = d3D.GetDeviceCaps(0, SlimDX.Direct3D9.DeviceType.Hardware)

        'Initialize Devices/Parameters
        Dim networkDevice As SlimDX.Direct3D9.DeviceType = SlimDX.Direct3D9.DeviceType.Hardware
        Dim behaviorFlags As SlimDX.Direct3D9.CreateFlags = SlimDX.Direct3D9.CreateFlags.SoftwareVertexProcessing

        Try
            ' Hardware vertex processing is requested only when both vertex and pixel shader
            ' version 2.0 are reported; otherwise software vertex processing from the default
            ' above is used.
            If devCaps.VertexShaderVersion >= System.Version.Parse("2.0") AndAlso devCaps.PixelShaderVersion >= System.Version.Parse("2.0") Then
                networkDevice = SlimDX.Direct3D9.DeviceType.Hardware
                If (CInt(devCaps.DeviceCaps) And -1) <> 0 Then
                    behaviorFlags = SlimDX.Direct3D9.CreateFlags.HardwareVertexProcessing
                End If
            End If

            ' In windowed mode a back buffer width and height of 0 tell Direct3D 9 to use the
            ' client size of the device window, so no initial size needs to be supplied.
            presentParams = New SlimDX.Direct3D9.PresentParameters With {.Windowed = True, .SwapEffect = SlimDX.Direct3D9.SwapEffect.Discard, .EnableAutoDepthStencil = True, .AutoDepthStencilFormat = SlimDX.Direct3D9.Format.D24S8, .PresentationInterval = SlimDX.Direct3D9.PresentInterval.Default, .BackBufferHeight = 0, .BackBufferWidth = 0, .Multisample = SlimDX.Direct3D9.MultisampleType.None, .MultisampleQuality = 0}
            presentParams.DeviceWindowHandle = Viewport.Handle
            ' Direct3D 9 takes an array of present parameters, one per head; a single entry is
            ' passed here.
            xDevice = New SlimDX.Direct3D9.Device(d3D, 0, networkDevice, Viewport.Handle, behaviorFlags, New SlimDX.Direct3D9.PresentParameters() {presentParams})
        Catch ex As SlimDX.Direct3D9.Direct3D9Exception
            Try 'Try again with no multisample
                presentParams.Multisample = SlimDX.Direct3D9.MultisampleType.None
                presentParams.MultisampleQuality = 0

                xDevice = New SlimDX.Direct3D9.Device(d3D, 0, networkDevice, Viewport.Handle, behaviorFlags, New SlimDX.Direct3D9.PresentParameters() {presentParams})
            Catch ex2 As SlimDX.Direct3D9.Direct3D9Exception
                MsgBox("DirectX failed.", MsgBoxStyle.Critical, "Fatal Error")
                Return False
            End Try
        End Try
        ' Loads the camera's starting matrices so GeneratePlanes and any early draw use a valid
        ' view and projection.
        xDevice.SetTransform(SlimDX.Direct3D9.TransformState.Projection, Camera.Projection)
        xDevice.SetTransform(SlimDX.Direct3D9.TransformState.World, Camera.World)
        xDevice.SetTransform(SlimDX.Direct3D9.TransformState.View, Camera.View)

        'Set RenderState
        xDevice.SetRenderState(Of SlimDX.Direct3D9.Compare)(SlimDX.Direct3D9.RenderState.AlphaFunc, SlimDX.Direct3D9.Compare.Equal)
        ' With AlphaFunc Equal and AlphaRef 1, only pixels whose alpha is exactly 1 pass; these
        ' two states matter only when alpha testing is turned on.
        xDevice.SetRenderState(SlimDX.Direct3D9.RenderState.AlphaRef, 1)
        ' Flexible vertex format for position, normal and five texture coordinate sets.
        xDevice.VertexFormat = SlimDX.Direct3D9.VertexFormat.Normal Or SlimDX.Direct3D9.VertexFormat.Position Or SlimDX.Direct3D9.VertexFormat.None Or SlimDX.Direct3D9.VertexFormat.Texture5

        'Generate the planes right now, since our first frame may be a long way into development :O
        GeneratePlanes()

        'Initialize D3DXLine Object
        Try
            ' Two-pixel antialiased lines; Render uses this object for the selected object's axis
            ' arrows.
            lineDrawer = New SlimDX.Direct3D9.Line(xDevice)
            lineDrawer.Width = 2
            lineDrawer.Antialias = True
            ' The mesh is loaded into the managed pool, so it survives a device reset and needs no
            ' lost or reset calls; OptimizeInPlace then sorts and compacts it for faster drawing.
            boxMesh = SlimDX.Direct3D9.Mesh.FromStream(xDevice, New System.IO.MemoryStream(My.Resources.BoxArrow), SlimDX.Direct3D9.MeshFlags.Managed)
            boxMesh.OptimizeInPlace(SlimDX.Direct3D9.MeshOptimizeFlags.Compact Or SlimDX.Direct3D9.MeshOptimizeFlags.AttributeSort Or SlimDX.Direct3D9.MeshOptimizeFlags.VertexCache)
        Catch ex As Exception
            MsgBox("DirectX Mesh failed." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fatal Error")
            Return False
        End Try

        'Initialize D3DFont Object
        Try
            ' A 14-point Arial font for the FPS counter and the message list; like the line
            ' drawer, it needs the lost and reset calls.
            xFont = New SlimDX.Direct3D9.Font(xDevice, New System.Drawing.Font("Arial", 14, FontStyle.Regular))
        Catch ex As SlimDX.Direct3D9.Direct3D9Exception
            MsgBox("Direct3D Font failed." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fatal Error")
            Return False
        End Try

        'Set Default Keys
        Try
            ' Since reversed is set to True here, the Space/LeftShift layout with Grave as the
            ' speed key is the one that gets applied; LeftShift is then both the camera down key
            ' and one of the keys that set Globals.shiftKey.
            Dim reversed As Boolean = True
            If reversed Then
                kUp = SlimDX.DirectInput.Key.Space
                kDown = SlimDX.DirectInput.Key.LeftShift
                kLeft = SlimDX.DirectInput.Key.A
                kRight = SlimDX.DirectInput.Key.D
                kForward = SlimDX.DirectInput.Key.W
                kBackward = SlimDX.DirectInput.Key.S
                kSpeed = SlimDX.DirectInput.Key.Grave
            Else
                kUp = SlimDX.DirectInput.Key.R
                kDown = SlimDX.DirectInput.Key.F
                kLeft = SlimDX.DirectInput.Key.A
                kRight = SlimDX.DirectInput.Key.D
                kForward = SlimDX.DirectInput.Key.W
                kBackward = SlimDX.DirectInput.Key.S
                kSpeed = SlimDX.DirectInput.Key.LeftShift
            End If
        Catch ex As Exception

        End Try

        ' Shaders are built after the device and before CreateDefaults.
        CreateShaders()
        CreateDefaults()

        'Set Events
        AddHandler tViewport.Resize, AddressOf Resize

        ' Returns True only after every step above has succeeded; every failure path before this
        ' shows a message and returns False, so callers must check the result before calling
        ' Render.
        Return True
    End Function

    'Setup Occluder
    Private Sub SetupOccluder()
        ' Builds the occlusion query plus a 320 by 240 off-screen render target in the current
        ' display format, with its own 16-bit depth buffer through RenderToSurface.
        occlusionQuery = New SlimDX.Direct3D9.Query(xDevice, SlimDX.Direct3D9.QueryType.Occlusion)

        Dim baseMode As SlimDX.Direct3D9.DisplayMode = xDevice.GetDisplayMode(0)
        occlusionTexture = New SlimDX.Direct3D9.Texture(xDevice, 320, 240, 1, SlimDX.Direct3D9.Usage.RenderTarget, baseMode.Format, SlimDX.Direct3D9.Pool.Default)
        ' Level 0 is the texture's only level, since the texture above was created with one level.
        occlusionSurface = occlusionTexture.GetSurfaceLevel(0)
        Dim Desc As SlimDX.Direct3D9.SurfaceDescription = occlusionSurface.Description
        ' RenderToSurface is created with the surface's actual size and format, so it matches the
        ' texture.
        occlusionRender = New SlimDX.Direct3D9.RenderToSurface(xDevice, Desc.Width, Desc.Height, Desc.Format, SlimDX.Direct3D9.Format.D16)
    End Sub

    'Reset Device
    Private Sub DeviceReset()
        ' Restores the device with the current presentParams, which also carry any new size from
        ' Resize, and then gives each D3DX object back its device resources; any Direct3D failure
        ' marks the device as lost so Render keeps trying.
        Try
            xDevice.Reset(New SlimDX.Direct3D9.PresentParameters() {presentParams})
            ' A reset returns device state to defaults, transforms included, so this flag makes
            ' the next Render set the view and projection again.
            Camera.Update = True
            lineDrawer.OnResetDevice()
            xFont.OnResetDevice()
            shaderEffect.OnResetDevice()
            sosoEffect.OnResetDevice()
            sglaEffect.OnResetDevice()
            senvEffect.OnResetDevice()
            swatEffect.OnResetDevice()
        Catch ex As SlimDX.Direct3D9.Direct3D9Exception
            isDeviceLost = True
        End Try
    End Sub

    'Lost Device
    Private Sub DeviceLost()
        ' Releases the device-dependent resources of the line drawer, font and the five effects,
        ' which has to happen before any Reset.
        Try
            lineDrawer.OnLostDevice()
            xFont.OnLostDevice()
            shaderEffect.OnLostDevice()
            sosoEffect.OnLostDevice()
            sglaEffect.OnLostDevice()
            senvEffect.OnLostDevice()
            swatEffect.OnLostDevice()
        Catch ex As SlimDX.Direct3D9.Direct3D9Exception
            isDeviceLost = True
        End Try
    End Sub

    'Last-ditch attempt at resetting the device (NOT SURE IF IT EVEN WORKS IF THE DEVICE CAN`T BE RESET D:/)
    Private Sub AttemptRecovery()
        ' Asks the device for its state and branches on the result code it leaves in
        ' SlimDX.Result.Last.
        xDevice.TestCooperativeLevel()
        If SlimDX.Result.Last = SlimDX.Direct3D9.ResultCode.DeviceNotReset Then
            'XP should be here
            DeviceReset()

            ' The flag is cleared only when the reset ends in Success; any other result leaves it
            ' set, so the next frame tries again.
            If SlimDX.Result.Last = SlimDX.Direct3D9.ResultCode.DeviceLost Then
                isDeviceLost = True
            ElseIf SlimDX.Result.Last = SlimDX.Direct3D9.ResultCode.Success Then
                isDeviceLost = False
            End If
        ElseIf SlimDX.Result.Last = SlimDX.Direct3D9.ResultCode.DeviceLost Then
            'Windows 7 is constantly here (can`t fix this)
            DeviceLost()
            ' The lost path releases resources first and then resets, because a reset while the
            ' D3DX objects still hold default-pool resources does not succeed.
            DeviceReset()

            If SlimDX.Result.Last = SlimDX.Direct3D9.ResultCode.DeviceLost Then
                isDeviceLost = True
            ElseIf SlimDX.Result.Last = SlimDX.Direct3D9.ResultCode.DeviceNotReset Then
                DeviceReset()
            ElseIf SlimDX.Result.Last = SlimDX.Direct3D9.ResultCode.Success Then
                isDeviceLost = False
            End If
        End If
    End Sub

    'Occlusion Culling
    Public Function OcclusionCull() As Integer
        ' The first call runs SetupOccluder, which makes the occlusionRender, occlusionSurface and
        ' occlusionQuery used here.
        If Globals.SelectedScenario IsNot Nothing Then
            ' Created on first use, so the off-screen target only exists once occlusion culling is
            ' used.
            If occlusionQuery Is Nothing Then
                SetupOccluder()
            End If
            Globals.SelectedScenario.Occlude()

            'Begin the first occlusion test. (it will not render to the screen, instead it marks on another boolean variable when it renders a face. then, the second occlusion test will handle it)
            occlusionRender.BeginScene(occlusionSurface, New SlimDX.Direct3D9.Viewport(0, 0, 160, 120, 0, 1))

            'Clear Render Targets
            xDevice.Clear(SlimDX.Direct3D9.ClearFlags.Target Or SlimDX.Direct3D9.ClearFlags.ZBuffer, Color.FromArgb(200, 200, 200).ToArgb(), 1.0, 0)

            ' Everything in both passes is drawn with pass 0 of the Ambient technique;
            ' DoNotSaveState means the effect does not save or restore device state around Begin
            ' and End.
            shaderEffect.Technique = "Ambient"
            shaderEffect.Begin(SlimDX.Direct3D9.FX.DoNotSaveState)
            shaderEffect.BeginPass(0)

            'Alternate Method For BSP
            With Globals.SelectedScenario.BSPS(Globals.SelectedScenario.SelectedBSPIndex)
                ' First pass: draws every BSP material mesh that passes the frustum test, then
                ' every scenario item, to fill the depth buffer, so the queried second pass can
                ' only count pixels that are not hidden behind other geometry.
                For a As Integer = 0 To .Lightmaps.Count - 1 Step 1
                    For b As Integer = 0 To .Lightmaps(a).Materials.Count - 1 Step 1
                        If Not CType(.Lightmaps(a).Materials(b).lMesh, Object) Is Nothing Then
                            If BoxInFrustum(.Lightmaps(a).Materials(b).bBox_Max, .Lightmaps(a).Materials(b).bBox_Min) Then
                                xDevice.SetTransform(SlimDX.Direct3D9.TransformState.World, SlimDX.Matrix.Identity)
                                .Lightmaps(a).Materials(b).lMesh.DrawSubset(0)
                            End If
                        End If
                    Next
                Next
            End With

            'First test pass for scenario items
            For x As Integer = 0 To Globals.SelectedScenario.ScenarioItems.Count - 1 Step 1
                Globals.SelectedScenario.ScenarioItems(x).OccludeRender()
            Next

            ' Counts how many materials and items the queries find visible; this count is the
            ' return value.
            Dim Tested As Integer = 0
            'Second test pass for scenario items
            With Globals.SelectedScenario.BSPS(Globals.SelectedScenario.SelectedBSPIndex)
                For a As Integer = 0 To .Lightmaps.Count - 1 Step 1
                    For b As Integer = 0 To .Lightmaps(a).Materials.Count - 1 Step 1
                        If Not CType(.Lightmaps(a).Materials(b).lMesh, Object) Is Nothing Then
                            ' Materials outside the frustum are not queried, so their Render flag
                            ' keeps whatever value it had before.
                            If BoxInFrustum(.Lightmaps(a).Materials(b).bBox_Max, .Lightmaps(a).Materials(b).bBox_Min) Then
                                xDevice.SetTransform(SlimDX.Direct3D9.TransformState.World, SlimDX.Matrix.Identity)
                                occlusionQuery.Issue(SlimDX.Direct3D9.Issue.Begin)
                                .Lightmaps(a).Materials(b).lMesh.DrawSubset(0)
                                occlusionQuery.Issue(SlimDX.Direct3D9.Issue.End)
                                Dim pQuery As Integer = 0
                                ' Waits on the query result (CheckStatus with flush = True) before
                                ' the next query is issued, so each draw's result is read before
                                ' the next begins.
                                While (Not occlusionQuery.CheckStatus(True))
                                    Continue While
                                End While
                                pQuery = occlusionQuery.GetData(Of Integer)(True)
                                ' The query result is the number of pixels that passed the depth
                                ' test; zero means the material was fully hidden, so it is marked
                                ' not to render.
                                If pQuery = 0 Then
                                    .Lightmaps(a).Materials(b).Render = False
                                Else
                                    .Lightmaps(a).Materials(b).Render = True
                                    Tested += 1
                                End If
                            End If
                        End If
                    Next
                Next
            End With

            ' Each scenario item gets its own query around its OccludeRender call; unlike the
            ' materials, every item is tested without a frustum check.
            For x As Integer = 0 To Globals.SelectedScenario.ScenarioItems.Count - 1 Step 1
                occlusionQuery.Issue(SlimDX.Direct3D9.Issue.Begin)
                Globals.SelectedScenario.ScenarioItems(x).OccludeRender()
                occlusionQuery.Issue(SlimDX.Direct3D9.Issue.End)
                Dim pQuery As Integer = 0
                While (Not occlusionQuery.CheckStatus(True))
                    Continue While
                End While
                pQuery = occlusionQuery.GetData(Of Integer)(True)
                If pQuery = 0 Then
                    Globals.SelectedScenario.ScenarioItems(x).Render = False
                Else
                    Globals.SelectedScenario.ScenarioItems(x).Render = True
                    Tested += 1
                End If
            Next

            'End the renderpass and end the render technique.
            shaderEffect.EndPass()
            shaderEffect.End()

            ' Ends drawing to the off-screen surface; Filter.None means no mipmaps are generated.
            occlusionRender.EndScene(SlimDX.Direct3D9.Filter.None)

            'Return the number of objects not culled
            Return Tested
        Else
            ' With no scenario selected, nothing is tested and zero is reported.
            Return 0
        End If
    End Function

    'Render
    Public Sub Render()
        ' While the device is lost, a frame only tries to recover; nothing is drawn and the FPS
        ' timing is not updated.
        If isDeviceLost Then
            'attempt DirectX recovery
            AttemptRecovery()
        Else
            ' Start time of this frame, used at the end to add this frame's duration to the FPS
            ' timer.
            Dim RenderStart As TimeSpan = Now.TimeOfDay

            'Get mouse position and buttons
            GetInput()
            'Update pitched camera properties from key input

            If Camera.Interpolate Then
                ' While the camera is interpolating, the planes are rebuilt every frame so culling
                ' follows the moving view.
                Camera.UpdateCamera()
                'Generate the planes for culling
                GeneratePlanes()
            End If

            ' Pushes the camera matrices to the device only when something has marked them
            ' changed, such as a mouse look or a device reset.
            If Camera.Update Then
                xDevice.SetTransform(SlimDX.Direct3D9.TransformState.View, Camera.View)
                xDevice.SetTransform(SlimDX.Direct3D9.TransformState.Projection, Camera.Projection)
                GeneratePlanes() 'camera match distance changes
                Camera.Update = False
            End If

            'Clear Render Targets
            xDevice.Clear(SlimDX.Direct3D9.ClearFlags.Target Or SlimDX.Direct3D9.ClearFlags.ZBuffer, Color.SteelBlue, 1.0, 0)

            'Begin Scene
            xDevice.BeginScene()

            'Reset World Matrix
            xDevice.SetTransform(SlimDX.Direct3D9.TransformState.World, SlimDX.Matrix.Identity)

            'Draw Model   
            If Not Globals.SelectedModel Is Nothing Then
                Globals.SelectedModel.RenderNoCull(xDevice)
            End If
            'Draw Map
            If Globals.SelectedScenario IsNot Nothing Then
                Globals.SelectedScenario.Render()
            End If

            'Draw FPS
            If Globals.rFPS Then
                ' Drawn at pixel (4, 8) in white.
                xFont.DrawString(Nothing, RealFPS & " FPS", 4, 8, System.Drawing.Color.White)
            End If

            ' The count is read once so the loop and the layout below use the same value.
            Dim mCount As Integer = Messages.Count
            For a As Integer = 0 To mCount - 1 Step 1
                Dim tmpMessage As Message = Messages.Item(a)
                ' Messages sit in 16-pixel rows above the bottom edge: with a 600-pixel viewport
                ' and 3 messages, the first is at 600 - (48 + 10) = 542, then 558 and 574.
                xFont.DrawString(Nothing, tmpMessage.Text, 4, xDevice.Viewport.Height - ((16 * Messages.Count) + 10) + (a * 16), System.Drawing.Color.FromArgb(tmpMessage.Alpha, 255, 255, 255))
                ' The message is a structure copy, so the faded alpha is only kept because the
                ' next line stores it back into the list.
                tmpMessage.Alpha -= 1
                Messages.Item(a) = tmpMessage
            Next

            ' Removes messages that reached alpha 0 on this frame, so a message is always drawn
            ' with alpha from 1 to 255 and never negative.
            CheckMessages()

            'Draw Arrow
            If Globals.SelectedScenario IsNot Nothing Then
                If Globals.SelectedScenario.ObjectSelected Then
                    Dim oLoc As Vector3 = Globals.SelectedScenario.ObjectLocation
                    Dim oRot As Vector3 = Globals.SelectedScenario.ObjectRotation
                    'Render Object Bounds
                    xDevice.SetTransform(SlimDX.Direct3D9.TransformState.World, Matrix.Multiply(SlimDX.Matrix.RotationYawPitchRoll(oRot.Y, oRot.Z, oRot.X), SlimDX.Matrix.Translation(oLoc)))

                    ' Six 10-unit arrows from the object's origin along its local positive and
                    ' negative axes, drawn in the colours GetInput set this frame.
                    Dim vZ1 As New Vector3(0, 0, 10)
                    Dim vZ2 As New Vector3(0, 0, -10)
                    Dim vY1 As New Vector3(0, 10, 0)
                    Dim vY2 As New Vector3(0, -10, 0)
                    Dim vX1 As New Vector3(10, 0, 0)
                    Dim vX2 As New Vector3(-10, 0, 0)

                    ' Line.DrawTransformed takes one combined matrix, so world, view and
                    ' projection are multiplied here; the world matrix set above places the arrows
                    ' at the object's location and rotation.
                    Dim tMatrix As SlimDX.Matrix = xDevice.GetTransform(SlimDX.Direct3D9.TransformState.World) * xDevice.GetTransform(SlimDX.Direct3D9.TransformState.View) * xDevice.GetTransform(SlimDX.Direct3D9.TransformState.Projection)
                    lineDrawer.DrawTransformed(New SlimDX.Vector3() {vZ1, Vector3.Zero}, tMatrix, LineColorZ1)
                    lineDrawer.DrawTransformed(New SlimDX.Vector3() {vZ2, Vector3.Zero}, tMatrix, LineColorZ2)
                    lineDrawer.DrawTransformed(New SlimDX.Vector3() {vY1, Vector3.Zero}, tMatrix, LineColorY1)
                    lineDrawer.DrawTransformed(New SlimDX.Vector3() {vY2, Vector3.Zero}, tMatrix, LineColorY2)
                    lineDrawer.DrawTransformed(New SlimDX.Vector3() {vX1, Vector3.Zero}, tMatrix, LineColorX1)
                    lineDrawer.DrawTransformed(New SlimDX.Vector3() {vX2, Vector3.Zero}, tMatrix, LineColorX2)
                End If
            End If

            'End Scene
            xDevice.EndScene()

            'Make DX restore the device and so forth if it becomes unavailible
            Try
                ' A Direct3D failure on Present is turned into the lost flag only when the result
                ' code is DeviceLost, so the next frame goes to AttemptRecovery.
                xDevice.Present()
            Catch ex As SlimDX.Direct3D9.Direct3D9Exception
                If SlimDX.Result.Last = SlimDX.Direct3D9.ResultCode.DeviceLost Then
                    isDeviceLost = True
                End If
            End Try

            'Subtract the renderstart time from now, better than using the current time and subtracting *.start = now
            Dim tmpstamp As TimeSpan = Now.TimeOfDay.Subtract(RenderStart)
            ' TimeSpan ticks are 100 nanoseconds each, and only the time from RenderStart to here
            ' is added, so time spent between frames is not counted.
            Seconds += tmpstamp.Ticks

            ' 10,000,000 ticks is one second. The frame that passes the limit starts a new window
            ' and is not counted itself.
            If Seconds > 10000000 Then
                RealFPS = FPS
                FPS = 0
                Seconds = 0
                ' Gets set once per measuring window; key actions that must not repeat every frame
                ' clear it, so each of them can fire at most once per window.
                HalfSecond = True
            Else
                FPS += 1
            End If
        End If

    End Sub

    'Get Input
    Public Sub GetInput()
        ' Both devices are re-acquired every frame because foreground acquisition is lost when the
        ' window loses focus; if any step fails, the empty Catch skips the rest of the input
        ' handling for this frame.
        Try
            xMouse.Acquire()
            xKeyboard.Acquire()

            'Get The Mouse States
            Dim ms As SlimDX.DirectInput.MouseState = xMouse.GetCurrentState()
            Dim ks As SlimDX.DirectInput.KeyboardState = xKeyboard.GetCurrentState()

            'Mouse Press SpecialKeys
            If ms.GetButtons()(2) Then
                ' Camera look and movement only apply while mouse button index 2 is held; the
                ' mouse deltas build up in LastMousePos.
                If ms.X <> 0 Or ms.Y <> 0 Then
                    LastMousePos.Offset(ms.X, ms.Y)
                    ' The horizontal position gives an angle of 4 × (2x/width - 0.5) radians, so
                    ' with width 800, x = 200 gives angle 0 and direction (0, 1), and x = 400
                    ' gives 2 radians. The vertical part is -(4y/height - 0.5), which is 0.5 at y
                    ' = 0 and -0.5 at y = 150 with height 600.
                    Camera.Look(New Vector3(Math.Sin(4 * ((2 * (LastMousePos.X / (xDevice.Viewport.Width))) - 0.5)), Math.Cos(4 * ((2 * (LastMousePos.X / (xDevice.Viewport.Width))) - 0.5)), -1 * ((4 * (LastMousePos.Y / (xDevice.Viewport.Height))) - 0.5)))
                    Camera.Update = True
                End If

                If ks.IsPressed(kForward) Then
                    ' The step is fixed at 0.04 per frame, so movement speed goes up and down with
                    ' the frame rate.
                    Camera.Move(PitchedCamera.MoveDirection.Forward, 0.04)
                End If
                If ks.IsPressed(kBackward) Then
                    Camera.Move(PitchedCamera.MoveDirection.Backward, 0.04)
                End If
                If ks.IsPressed(kLeft) Then
                    Camera.Move(PitchedCamera.MoveDirection.Left, 0.04)
                End If
                If ks.IsPressed(kRight) Then
                    Camera.Move(PitchedCamera.MoveDirection.Right, 0.04)
                End If
                If ks.IsPressed(kUp) Then
                    Camera.Move(PitchedCamera.MoveDirection.Up, 0.04)
                End If
                If ks.IsPressed(kDown) Then
                    Camera.Move(PitchedCamera.MoveDirection.Down, 0.04)
                End If
            End If

            ' Either the speed key or the 1 key cycles the camera speed, at most once per FPS
            ' window because of the HalfSecond gate.
            If ks.IsPressed(kSpeed) OrElse ks.IsPressed(SlimDX.DirectInput.Key.D1) Then
                If HalfSecond Then
                    HalfSecond = False
                    Camera.CycleSpeed()
                    ConsoleMessage("Camera speed is now " & Camera.Speed.ToString & "x.")
                End If
            End If
            'Take Screenshot
            If ks.IsPressed(SlimDX.DirectInput.Key.Home) Then
                ' Home is not gated, so holding it writes a screenshot on every frame.
                Dim mDirectory As New IO.DirectoryInfo(Application.StartupPath & "\Screenshots\")
                If Not mDirectory.Exists Then
                    mDirectory.Create()
                End If
                Dim Buffer As SlimDX.Direct3D9.Surface = xDevice.GetBackBuffer(0, 0)
                ' The name is month-day_hour-minute-second.jpg, so every shot taken within the
                ' same second overwrites the previous one.
                Dim Screenshot As String = Application.StartupPath & "\Screenshots\" & Now.Month & "-" & Now.Day & "_" & Now.Hour & "-" & Now.Minute & "-" & Now.Second & ".jpg"
                Try
                    ' Replace collapses doubled backslashes, which appear when StartupPath already
                    ' ends with one.
                    SlimDX.Direct3D9.Surface.ToFile(Buffer, Screenshot.Replace("\\", "\"), SlimDX.Direct3D9.ImageFileFormat.Jpg)
                Finally
                    Buffer.Dispose()
                End Try
                ConsoleMessage("Screenshot saved to: " & Screenshot)
            End If

            'Object Control Defaults
            LineColorX1 = Color.White
            ' Resetting the colours before reading the keys means only arrows for keys held this
            ' frame show their axis colour.
            LineColorY1 = Color.White
            LineColorZ1 = Color.White
            LineColorX2 = Color.White
            LineColorY2 = Color.White
            LineColorZ2 = Color.White

            'Normal Press
            'Positive Pressed
            If ks.IsPressed(SlimDX.DirectInput.Key.F1) Then
                ConsoleMessage("Fuck you, you don't need help!")
            End If

            If ks.IsPressed(SlimDX.DirectInput.Key.PageUp) Then
                If Not IsNothing(Globals.SelectedScenario) Then ' Z+
                    Dim nLoc As Vector3 = Globals.SelectedScenario.ObjectLocation
                    ' The step is 0.01 × adjuster per frame; at the default adjuster of 10, the
                    ' object moves 0.1 units per frame along Z.
                    nLoc.Z += (0.01 * adjuster)
                    Globals.SelectedScenario.ObjectLocation = nLoc
                    LineColorZ1 = Color.Red
                End If
            End If

            If ks.IsPressed(SlimDX.DirectInput.Key.PageDown) Then
                If Not IsNothing(Globals.SelectedScenario) Then ' Z-
                    Dim nLoc As Vector3 = Globals.SelectedScenario.ObjectLocation
                    nLoc.Z -= (0.01 * adjuster)
                    Globals.SelectedScenario.ObjectLocation = nLoc
                    LineColorZ2 = Color.Red
                End If
            End If

            If ks.IsPressed(SlimDX.DirectInput.Key.RightArrow) Then
                If Not IsNothing(Globals.SelectedScenario) Then ' Y+
                    Dim nLoc As Vector3 = Globals.SelectedScenario.ObjectLocation
                    nLoc.Y += (0.01 * adjuster)
                    Globals.SelectedScenario.ObjectLocation = nLoc
                    LineColorY1 = Color.Green
                End If
            End If

            If ks.IsPressed(SlimDX.DirectInput.Key.LeftArrow) Then
                If Not IsNothing(Globals.SelectedScenario) Then ' Y-
                    Dim nLoc As Vector3 = Globals.SelectedScenario.ObjectLocation
                    nLoc.Y -= (0.01 * adjuster)
                    Globals.SelectedScenario.ObjectLocation = nLoc
                    LineColorY2 = Color.Green
                End If
            End If

            If ks.IsPressed(SlimDX.DirectInput.Key.DownArrow) Then
                If Not IsNothing(Globals.SelectedScenario) Then ' X+
                    Dim nLoc As Vector3 = Globals.SelectedScenario.ObjectLocation
                    nLoc.X += (0.01 * adjuster)
                    Globals.SelectedScenario.ObjectLocation = nLoc
                    LineColorX1 = Color.Blue
                End If
            End If

            If ks.IsPressed(SlimDX.DirectInput.Key.UpArrow) Then
                If Not IsNothing(Globals.SelectedScenario) Then ' X-
                    Dim nLoc As Vector3 = Globals.SelectedScenario.ObjectLocation
                    nLoc.X -= (0.01 * adjuster)
                    Globals.SelectedScenario.ObjectLocation = nLoc
                    LineColorX2 = Color.Blue
                End If
            End If

            'Copy/Delete Object
            If ks.IsPressed(SlimDX.DirectInput.Key.Insert) Then
                ' Copying is gated by HalfSecond so a held Insert key makes one copy per FPS
                ' window rather than one per frame.
                If HalfSecond Then
                    HalfSecond = False
                    If Not IsNothing(Globals.SelectedScenario) Then
                        Globals.SelectedScenario.CopyObject()
                    End If
                End If
            End If
            If ks.IsPressed(SlimDX.DirectInput.Key.Delete) Then
                ' Delete has no HalfSecond gate, so DeleteObject is called on every frame while
                ' the key is held.
                If Not IsNothing(Globals.SelectedScenario) Then
                    Globals.SelectedScenario.DeleteObject()
                End If
            End If

            'Modify Object Speed
            If ks.IsPressed(SlimDX.DirectInput.Key.NumberPadPlus) Then
                If HalfSecond Then
                    HalfSecond = False
                    ' Keeps adjuster between 1 and 20: increasing only from 19 or below and
                    ' decreasing only from above 1, one step per FPS window.
                    If adjuster <= 19 Then
                        adjuster += 1
                        ConsoleMessage("Object speed is now " & adjuster.ToString & "x")
                    End If
                End If
            End If

            If ks.IsPressed(SlimDX.DirectInput.Key.NumberPadMinus) Then
                If HalfSecond Then
                    HalfSecond = False
                    If adjuster > 1 Then
                        adjuster -= 1
                        ConsoleMessage("Object speed is now " & adjuster.ToString & "x")
                    End If
                End If
            End If

            'Control Key & Shift Key
            Globals.ctrlKey = False
            ' Both modifier flags are cleared and then recomputed every frame, so they reflect
            ' either side's key being down right now.
            If ks.IsPressed(SlimDX.DirectInput.Key.RightControl) Then
                Globals.ctrlKey = True
            End If
            If ks.IsPressed(SlimDX.DirectInput.Key.LeftControl) Then
                Globals.ctrlKey = True
            End If

            Globals.shiftKey = False
            If ks.IsPressed(SlimDX.DirectInput.Key.RightShift) Then
                Globals.shiftKey = True
            End If
            If ks.IsPressed(SlimDX.DirectInput.Key.LeftShift) Then
                Globals.shiftKey = True
            End If
        Catch
        End Try
    End Sub

    'MouseDown Changes
    Public Sub MouseChange(ByVal Down As Boolean)
        ' Only records the state; pressing a button also gives the viewport focus, so the
        ' foreground DirectInput devices can be acquired again on the next GetInput.
        MouseDown = Down
        If Down Then
            'User clicked down
            tViewport.Focus()
        Else
            'User lifted the button
        End If
    End Sub

    'Create Ray
    Public Function CreateRay(ByVal WorldMatrix As Matrix, ByVal eX As Integer, ByVal eY As Integer) As SlimDX.Ray
        ' Screen point (eX, eY) at depth 0 and at the viewport's MaxZ; unprojecting both through
        ' WorldMatrix, view and projection gives the ray's near and far points in the space
        ' WorldMatrix maps from.
        Dim Near As New SlimDX.Vector3(eX, eY, 0)
        Dim Far As New SlimDX.Vector3(eX, eY, xDevice.Viewport.MaxZ)

        'Un-Project ready for ray calculation.
        Near = SlimDX.Vector3.Unproject(Near, xDevice.Viewport.X, xDevice.Viewport.Y, xDevice.Viewport.Width, xDevice.Viewport.Height, xDevice.Viewport.MinZ, xDevice.Viewport.MaxZ, WorldMatrix * xDevice.GetTransform(SlimDX.Direct3D9.TransformState.View) * xDevice.GetTransform(SlimDX.Direct3D9.TransformState.Projection))
        Far = SlimDX.Vector3.Unproject(Far, xDevice.Viewport.X, xDevice.Viewport.Y, xDevice.Viewport.Width, xDevice.Viewport.Height, xDevice.Viewport.MinZ, xDevice.Viewport.MaxZ, WorldMatrix * xDevice.GetTransform(SlimDX.Direct3D9.TransformState.View) * xDevice.GetTransform(SlimDX.Direct3D9.TransformState.Projection))

        ' The direction is the far point minus the near point and is not normalised, so its length
        ' equals the distance from the near plane to the far plane along the ray.
        Far = SlimDX.Vector3.Subtract(Far, Near)

        Dim TempRay As New SlimDX.Ray(Near, Far)

        Return TempRay
    End Function

    'Console ConsoleMessage
    Public Sub ConsoleMessage(ByVal Text As String)
        ' Keeps at most seven messages by dropping the oldest when an eighth is added.
        Messages.Add(New Message(Text))
        If Messages.Count > 7 Then
            Messages.RemoveAt(0)
        End If
    End Sub

    'Check Messages
    Public Sub CheckMessages()
        ' Collects the indices of fully faded messages first, so the list is not changed while it
        ' is being scanned.
        Dim toDelete As New ArrayList

        For a As Integer = 0 To Messages.Count - 1 Step 1
            Dim tmpMessage As Message = Messages.Item(a)

            If tmpMessage.Alpha <= 0 Then
                toDelete.Add(a)
            End If
        Next

        ' Removes from the highest index down so earlier removals do not shift the indices still
        ' waiting; for indices 1 and 3, 3 is removed before 1.
        For b As Integer = toDelete.Count - 1 To 0 Step -1
            Dim tmpDelete As Integer = toDelete.Item(b)
            Messages.RemoveAt(tmpDelete)
        Next

        toDelete = Nothing
    End Sub

End Module
