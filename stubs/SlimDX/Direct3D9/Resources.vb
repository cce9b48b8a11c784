' Stand-in for the SlimDX library (managed DirectX): effects, textures, surfaces, lines, fonts and
' queries of a device that draws nothing. Textures keep their DDS bytes; a back buffer saves as an image.
Namespace Direct3D9
    Public Class EffectHandle
        Public Sub New(name As String)
        End Sub

        Public Shared Widening Operator CType(name As String) As EffectHandle
            Return New EffectHandle(name)
        End Operator
    End Class

    Public Structure Macro
        Public Name, Definition As String
    End Structure

    Public Interface Include
    End Interface

    Public Class Effect
        Inherits ComObject

        Public Property Technique As EffectHandle

        ''' <summary>
        ''' The stream is never read or compiled, so any bytes give an Effect here, while D3DX
        ''' compiles the effect source and throws on a syntax error.
        ''' </summary>
        Public Shared Function FromStream(device As Device, stream As IO.Stream, preprocessorDefines As Macro(), includeFile As Include, skipConstants As String, flags As ShaderFlags) As Effect
            Return New Effect
        End Function

        Public Function GetTechnique(name As String) As EffectHandle
            Return New EffectHandle(name)
        End Function

        Public Sub SetValue(Of T As Structure)(parameter As EffectHandle, value As T)
        End Sub

        Public Sub SetTexture(parameter As EffectHandle, value As BaseTexture)
        End Sub

        ''' <summary>Returns the number of passes: one.</summary>
        Public Function Begin(flags As FX) As Integer
            Return 1
        End Function

        Public Sub BeginPass(pass As Integer)
        End Sub

        Public Sub EndPass()
        End Sub

        Public Sub [End]()
        End Sub

        Public Sub OnLostDevice()
        End Sub

        Public Sub OnResetDevice()
        End Sub
    End Class

    Public MustInherit Class BaseTexture
        Inherits ComObject

        Friend Data As Byte()
        Public Property AutoMipGenerationFilter As TextureFilter

        ''' <summary>Reads a DDS file: 'DDS ', a 124-byte header, then the pixels of every level (and face) the header
        ''' declares, which must all be there.</summary>
        Friend Shared Function ReadDds(stream As IO.Stream, faces As Integer) As Byte()
            Dim copy As New IO.MemoryStream
            stream.CopyTo(copy)
            Dim d As Byte() = copy.ToArray()
            If d.Length < 128 OrElse Text.Encoding.ASCII.GetString(d, 0, 4) <> "DDS " OrElse BitConverter.ToInt32(d, 4) <> 124 Then
                Throw New Direct3D9Exception("The data is not a DDS image.")
            End If
            Dim height As Integer = BitConverter.ToInt32(d, 12), width As Integer = BitConverter.ToInt32(d, 16), bits As Integer = BitConverter.ToInt32(d, 88)
            Dim compressed As Boolean = (BitConverter.ToInt32(d, 80) And 4) <> 0, blockSize As Integer = If(Text.Encoding.ASCII.GetString(d, 84, 4) = "DXT1", 8, 16)
            Dim size As Long = 0
            For level As Integer = 0 To Math.Min(Math.Max(1, BitConverter.ToInt32(d, 28)), 32) - 1
                Dim w As Long = Math.Max(1, width >> level), h As Long = Math.Max(1, height >> level)
                size += If(compressed, ((w + 3) \ 4) * ((h + 3) \ 4) * blockSize, ((w * bits + 7) \ 8) * h)
            Next
            If width <= 0 OrElse height <= 0 OrElse size * faces > d.Length - 128 Then
                Throw New Direct3D9Exception("The DDS pixel data does not fit its header.")
            End If
            Return d
        End Function
    End Class

    Public Class Texture
        Inherits BaseTexture

        Private ReadOnly width, height As Integer, surfaceFormat As Format

        Public Sub New(device As Device, width As Integer, height As Integer, levelCount As Integer, usage As Usage, format As Format, pool As Pool)
            Me.width = width : Me.height = height : surfaceFormat = format
        End Sub

        Public Shared Function FromStream(device As Device, stream As IO.Stream, usage As Usage, pool As Pool) As Texture
            ' Only DDS data is accepted here; D3DX also loads BMP, JPG, PNG, TGA and other image
            ' formats through this call.
            Dim dds As Byte() = ReadDds(stream, 1)
            ' The format is left as 0 rather than taken from the file, so GetSurfaceLevel reports
            ' no pixel format, where D3DX gives the file's format.
            Return New Texture(device, BitConverter.ToInt32(dds, 16), BitConverter.ToInt32(dds, 12), 0, usage, 0, pool) With {.Data = dds}
        End Function

        Public Function GetSurfaceLevel(level As Integer) As Surface
            ' Any level gives a surface of at least 1×1 and levelCount is ignored, whereas
            ' Direct3D rejects a level past the texture's level count.
            Return New Surface(Math.Max(1, width >> level), Math.Max(1, height >> level), surfaceFormat)
        End Function
    End Class

    Public Class CubeTexture
        Inherits BaseTexture

        Public Shared Function FromStream(device As Device, stream As IO.Stream) As CubeTexture
            Return New CubeTexture With {.Data = ReadDds(stream, 6)}
        End Function
    End Class

    Public Class Surface
        Inherits ComObject

        Public ReadOnly Property Description As SurfaceDescription

        Friend Sub New(width As Integer, height As Integer, format As Format)
            Description = New SurfaceDescription With {.Width = width, .Height = height, .Format = format}
        End Sub

        ''' <summary>Saves a JPEG image (the one format the program asks for) of the surface's size (blank: nothing is drawn), through a managed stream so that
        ''' Mono maps the path's backslashes.</summary>
        Public Shared Function ToFile(surface As Surface, fileName As String, format As ImageFileFormat) As Result
            Using image As New System.Drawing.Bitmap(surface.Description.Width, surface.Description.Height), file As New IO.FileStream(fileName, IO.FileMode.Create)
                image.Save(file, Imaging.ImageFormat.Jpeg)
            End Using
            Return Result.Last
        End Function
    End Class

    Public Class Sprite
        Inherits ComObject
    End Class

    Public Class Line
        Inherits ComObject

        Public Property Width As Single
        Public Property Antialias As Boolean

        Public Sub New(device As Device)
        End Sub

        Public Sub DrawTransformed(vertexList As Vector3(), transform As Matrix, color As Color4)
        End Sub

        Public Sub OnLostDevice()
        End Sub

        Public Sub OnResetDevice()
        End Sub
    End Class

    Public Class Font
        Inherits ComObject

        Private ReadOnly face As System.Drawing.Font

        Public Sub New(device As Device, font As System.Drawing.Font)
            face = font
        End Sub

        ''' <summary>Returns the height of the text, as D3DX does.</summary>
        Public Function DrawString(sprite As Sprite, text As String, x As Integer, y As Integer, color As Color4) As Integer
            Return TextRenderer.MeasureText(text, face).Height
        End Function

        Public Sub OnLostDevice()
        End Sub

        Public Sub OnResetDevice()
        End Sub
    End Class

    ''' <summary>An occlusion query is done at once and counts every pixel of the viewport as drawn.</summary>
    Public Class Query
        Inherits ComObject

        Private ReadOnly owner As Device

        Public Sub New(device As Device, type As QueryType)
            owner = device
        End Sub

        Public Sub Issue(flags As Issue)
        End Sub

        Public Function CheckStatus(flush As Boolean) As Boolean
            Return True
        End Function

        Public Function GetData(Of T As Structure)(flush As Boolean) As T
            Return DirectCast(Convert.ChangeType(owner.Viewport.Width * owner.Viewport.Height, GetType(T)), T)
        End Function
    End Class

    Public Class RenderToSurface
        Inherits ComObject

        Public Sub New(device As Device, width As Integer, height As Integer, format As Format, depthStencilFormat As Format)
        End Sub

        Public Sub BeginScene(renderSurface As Surface, viewport As Viewport)
        End Sub

        Public Sub EndScene(mipFilter As Filter)
        End Sub
    End Class
End Namespace
