''' <summary>
''' Implemented by anything that draws itself onto a Direct3D 9 device.
''' </summary>
Public Interface IRenderable
    Sub Render(ByVal xDevice As SlimDX.Direct3D9.Device)
End Interface
