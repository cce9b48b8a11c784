' Stand-in for the SlimDX library (managed DirectX): a Direct3D 9 device that draws nothing but keeps
' its transforms, render states and a viewport of the window's size.
Namespace Direct3D9
    Public NotInheritable Class ResultCode
        Public Shared ReadOnly Property Success As New Result(0)
        Public Shared ReadOnly Property DeviceLost As New Result(&H88760868)
        Public Shared ReadOnly Property DeviceNotReset As New Result(&H88760869)
    End Class

    Public Class Direct3D9Exception
        Inherits SlimDXException

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Structure Viewport
        Public X, Y, Width, Height As Integer
        Public MinZ, MaxZ As Single

        Public Sub New(x As Integer, y As Integer, width As Integer, height As Integer, minZ As Single, maxZ As Single)
            Me.X = x : Me.Y = y : Me.Width = width : Me.Height = height : Me.MinZ = minZ : Me.MaxZ = maxZ
        End Sub
    End Structure

    Public Structure DisplayMode
        Public Format As Format
    End Structure

    Public Structure SurfaceDescription
        Public Width, Height As Integer
        Public Format As Format
    End Structure

    Public Class Capabilities
        Public ReadOnly Property VertexShaderVersion As New Version(3, 0)
        Public ReadOnly Property PixelShaderVersion As New Version(3, 0)
        Public ReadOnly Property DeviceCaps As DeviceCaps = DeviceCaps.HWTransformAndLight
    End Class

    Public Class Direct3D
        Inherits ComObject

        ''' <summary>
        ''' Every adapter reports shader model 3.0 and hardware transform and lighting here,
        ''' whatever the real adapter supports.
        ''' </summary>
        Public Function GetDeviceCaps(adapter As Integer, deviceType As DeviceType) As Capabilities
            Return New Capabilities
        End Function
    End Class

    Public Class PresentParameters
        Public Property Windowed As Boolean
        Public Property SwapEffect As SwapEffect
        Public Property EnableAutoDepthStencil As Boolean
        Public Property AutoDepthStencilFormat As Format
        Public Property PresentationInterval As PresentInterval
        Public Property BackBufferHeight As Integer
        Public Property BackBufferWidth As Integer
        Public Property Multisample As MultisampleType
        Public Property MultisampleQuality As Integer
        Public Property DeviceWindowHandle As IntPtr
    End Class

    Public Class PixelShader
        Inherits ComObject
    End Class

    Public Class VertexShader
        Inherits ComObject
    End Class

    Public Class Device
        Inherits ComObject

        Private ReadOnly window As Control
        Private Shared ReadOnly retrace As Stopwatch = Stopwatch.StartNew()
        Private ReadOnly transforms As New Dictionary(Of TransformState, Matrix)
        Private ReadOnly states As New Dictionary(Of RenderState, Integer)
        Private ReadOnly stageStates As New Dictionary(Of Integer, Integer)

        Public Property Viewport As Viewport
        Public Property VertexFormat As VertexFormat
        Public Property PixelShader As PixelShader
        Public Property VertexShader As VertexShader

        Public Sub New(direct3D As Direct3D, adapter As Integer, deviceType As DeviceType, controlHandle As IntPtr, createFlags As CreateFlags, ParamArray presentParameters As PresentParameters())
            window = Control.FromHandle(controlHandle)
            Reset(presentParameters)
        End Sub

        ''' <summary>The back buffer takes the present parameters' size, or the window's client size where they give 0.</summary>
        Public Sub Reset(ParamArray presentParameters As PresentParameters())
            ' Transforms and render states survive this Reset, and live default-pool resources
            ' never make it fail, unlike Direct3D 9, whose Reset loses all device state.
            Dim client As Size = If(window Is Nothing, Size.Empty, window.ClientSize)
            Dim width As Integer = presentParameters(0).BackBufferWidth, height As Integer = presentParameters(0).BackBufferHeight
            Viewport = New Viewport(0, 0, Math.Max(1, If(width > 0, width, client.Width)), Math.Max(1, If(height > 0, height, client.Height)), 0, 1)
        End Sub

        Public Function TestCooperativeLevel() As Result
            ' Never reports DeviceLost or DeviceNotReset, which a real device returns once it is
            ' lost.
            Return Result.Last
        End Function

        Public Sub SetTransform(state As TransformState, value As Matrix)
            transforms(state) = value
        End Sub

        Public Function GetTransform(state As TransformState) As Matrix
            Dim value As Matrix
            Return If(transforms.TryGetValue(state, value), value, Matrix.Identity)
        End Function

        ''' <summary>The state becomes value × state.</summary>
        Public Sub MultiplyTransform(state As TransformState, value As Matrix)
            SetTransform(state, value * GetTransform(state))
        End Sub

        Public Sub SetRenderState(state As RenderState, value As Integer)
            states(state) = value
        End Sub

        Public Sub SetRenderState(Of T As Structure)(state As RenderState, value As T)
            SetRenderState(state, Convert.ToInt32(value))
        End Sub

        Public Function GetRenderState(state As RenderState) As Integer
            Dim value As Integer
            ' A state never set reads 0 here, while Direct3D returns its documented default, such
            ' as Counterclockwise for CullMode.
            states.TryGetValue(state, value)
            Return value
        End Function

        Public Sub SetTextureStageState(stage As Integer, type As TextureStage, value As Integer)
            stageStates(stage * 256 + type) = value
        End Sub

        Public Function GetTextureStageState(stage As Integer, type As TextureStage) As Integer
            Dim value As Integer
            stageStates.TryGetValue(stage * 256 + type, value)
            Return value
        End Function

        Public Sub SetSamplerState(sampler As Integer, type As SamplerState, value As Integer)
        End Sub

        Public Sub SetTexture(sampler As Integer, texture As BaseTexture)
        End Sub

        Public Sub Clear(flags As ClearFlags, color As Color4, zdepth As Single, stencil As Integer)
        End Sub

        Public Sub Clear(flags As ClearFlags, color As Integer, zdepth As Single, stencil As Integer)
        End Sub

        Public Sub BeginScene()
        End Sub

        Public Sub EndScene()
        End Sub

        ''' <summary>Shows nothing, but waits for the next 1/60 s retrace, as the Default presentation interval does.</summary>
        Public Sub Present()
            Dim frame As Long = Stopwatch.Frequency \ 60
            Threading.Thread.Sleep(CInt((frame - retrace.ElapsedTicks Mod frame) * 1000 \ Stopwatch.Frequency))
        End Sub

        Public Function GetBackBuffer(swapChain As Integer, backBuffer As Integer) As Surface
            ' Sized from the current Viewport, so setting Viewport resizes it; a real back buffer
            ' keeps its presented size and format.
            Return New Surface(Viewport.Width, Viewport.Height, Format.X8R8G8B8)
        End Function

        Public Function GetDisplayMode(swapChain As Integer) As DisplayMode
            Return New DisplayMode With {.Format = Format.X8R8G8B8}
        End Function
    End Class
End Namespace
