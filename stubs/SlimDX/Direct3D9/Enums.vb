' Stand-in for the SlimDX library (managed DirectX): the Direct3D 9 enumerations the program names,
' with the D3D values.
Namespace Direct3D9
    ''' <summary>
    ''' Only some Direct3D members are declared, so names such as Compare.Less or Cull.Clockwise,
    ''' which SlimDX has, do not compile against this stub.
    ''' </summary>
    Public Enum TransformState
        View = 2 : Projection = 3 : Texture0 = 16 : World = 256
    End Enum

    Public Enum RenderState
        AlphaTestEnable = 15 : SourceBlend = 19 : DestinationBlend = 20 : CullMode = 22 : AlphaRef = 24 : AlphaFunc = 25
        AlphaFunction = 25 ' not a SlimDX name, but the program writes it once
        AlphaBlendEnable = 27 : FogStart = 36 : FogEnd = 37 : FogDensity = 38 : BlendOperation = 171
        SourceBlendAlpha = 207 : DestinationBlendAlpha = 208 : BlendOperationAlpha = 209
    End Enum

    Public Enum Compare
        Equal = 3 : GreaterEqual = 7
    End Enum

    Public Enum Cull
        None = 1 : Counterclockwise = 3
    End Enum

    Public Enum Blend
        Zero = 1 : One = 2 : SourceColor = 3 : SourceAlpha = 5 : InverseSourceAlpha = 6 : DestinationAlpha = 7 : DestinationColor = 9
    End Enum

    Public Enum BlendOperation
        Add = 1 : Subtract = 2 : Minimum = 4 : Maximum = 5
    End Enum

    <Flags> Public Enum VertexFormat
        None = 0 : Position = &H2 : Normal = &H10 : Texture5 = &H500
    End Enum

    <Flags> Public Enum ClearFlags
        Target = 1 : ZBuffer = 2
    End Enum

    <Flags> Public Enum FX
        DoNotSaveState = 1
    End Enum

    <Flags> Public Enum Issue
        [End] = 1 : Begin = 2
    End Enum

    <Flags> Public Enum Filter
        None = 1
    End Enum

    Public Enum ImageFileFormat
        Jpg = 1
    End Enum

    <Flags> Public Enum ShaderFlags
        None = 0
    End Enum

    Public Enum DeviceType
        Hardware = 1
    End Enum

    <Flags> Public Enum CreateFlags
        SoftwareVertexProcessing = &H20 : HardwareVertexProcessing = &H40
    End Enum

    Public Enum SwapEffect
        Discard = 1
    End Enum

    <Flags> Public Enum PresentInterval
        [Default] = 0
    End Enum

    Public Enum MultisampleType
        None = 0
    End Enum

    Public Enum Format
        X8R8G8B8 = 22 : D24S8 = 75 : D16 = 80
    End Enum

    <Flags> Public Enum Usage
        None = 0 : RenderTarget = 1
    End Enum

    Public Enum Pool
        [Default] = 0 : Managed = 1
    End Enum

    Public Enum QueryType
        Occlusion = 9
    End Enum

    <Flags> Public Enum MeshFlags
        Managed = &H220
    End Enum

    <Flags> Public Enum MeshOptimizeFlags
        Compact = &H1000000 : AttributeSort = &H2000000 : VertexCache = &H4000000
    End Enum

    <Flags> Public Enum LockFlags
        None = 0
    End Enum

    Public Enum TextureFilter
        None = 0 : Linear = 2
    End Enum

    Public Enum TextureAddress
        Wrap = 1 : Clamp = 3
    End Enum

    Public Enum TextureTransform
        Count2 = 2 : Count3 = 3
    End Enum

    Public Enum TextureOperation
        Disable = 1 : SelectArg1 = 2 : SelectArg2 = 3 : Modulate = 4 : Modulate2X = 5 : Add = 7 : AddSigned = 8 : AddSigned2X = 9
        Subtract = 10 : BlendTextureAlpha = 13 : BlendCurrentAlpha = 16
    End Enum

    <Flags> Public Enum TextureArgument
        Current = 1 : Texture = 2 : AlphaReplicate = &H20
    End Enum

    Public Enum TextureStage
        ColorOperation = 1 : ColorArg1 = 2 : ColorArg2 = 3 : AlphaOperation = 4 : AlphaArg1 = 5 : AlphaArg2 = 6
        TexCoordIndex = 11 : TextureTransformFlags = 24 : ColorArg0 = 26 : AlphaArg0 = 27 : ResultArg = 28
    End Enum

    Public Enum SamplerState
        AddressU = 1 : AddressV = 2 : MagFilter = 5 : MinFilter = 6 : MipFilter = 7
    End Enum

    <Flags> Public Enum DeviceCaps
        HWTransformAndLight = &H10000
    End Enum
End Namespace
