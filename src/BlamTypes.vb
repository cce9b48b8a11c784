''' <summary>
''' Caches loaded map content by library index and converts pixel data between linear and swizzled
''' layouts. ContentManager keeps Index/Content pairs in an untyped list and searches it linearly.
''' The Managers module owns one manager per content kind. Each Return function checks its manager
''' first; otherwise it builds the object from the library entry at that index and caches it, so
''' later calls reuse the same instance. Initialize must run before any Return or Clear call,
''' because the four manager fields stay Nothing until then.
''' </summary>
Class ContentManager(Of T)

    Public Structure ContentItem
        ''' <summary>
        ''' Index is the library index used as the lookup key, and nothing enforces that it is
        ''' unique.
        ''' </summary>
        Dim Index As Integer, Content As T
    End Structure

    ''' <summary>
    ''' The list holds boxed ContentItem values, so every read needs a DirectCast back to the
    ''' structure.
    ''' </summary>
    Private Contents As New ArrayList()

    Public Function ItemExists(ByVal Index As Integer) As Boolean
        For i As Integer = 0 To Contents.Count - 1
            Dim Item As ContentItem = DirectCast(Contents.Item(i), ContentItem)
            If Item.Index = Index Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the content of the first matching entry, or the default of T when none matches, so
    ''' callers use ItemExists to tell a missing entry apart from a stored Nothing.
    ''' </summary>
    Public Function GetItem(ByVal Index As Integer) As T
        For i As Integer = 0 To Contents.Count - 1
            Dim Item As ContentItem = DirectCast(Contents.Item(i), ContentItem)
            If Item.Index = Index Then Return Item.Content
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends without checking for an existing entry, so with a duplicate Index only the earlier
    ''' entry is seen by GetItem.
    ''' </summary>
    Public Sub AddItem(ByVal Index As Integer, ByRef Content As T)
        Dim Item As New ContentItem
        Item.Index = Index
        Item.Content = Content
        Contents.Add(Item)
    End Sub

    Public Sub UpdateItem(ByVal Index As Integer, ByRef Content As T)
        For i As Integer = 0 To Contents.Count - 1
            Dim Item As ContentItem = DirectCast(Contents.Item(i), ContentItem)
            ' Item is a copy of a value type, so writing it back into the list is what makes the
            ' change stick; every entry with a matching Index is updated.
            If Item.Index = Index Then
                Item.Content = Content
                Contents.Item(i) = Item
            End If
        Next
    End Sub
    Public Sub Clear()
        Contents.Clear()
        GC.Collect()
    End Sub
End Class

Public Module Swizzle

    Public Enum SwizzleType As Byte
        Swizzle = 0
        DeSwizzle = 1
    End Enum

    ''' <summary>
    ''' Copies each pixel's bytes between its row-major offset and the offset SwizzleClass gives for
    ''' the same column and row. For example, BitCount 32 gives 4 bytes per pixel, so at width 4,
    ''' row z=1 and column t=2 sit at linear offset (1*4+2)*4 = 24. Depth is passed only to
    ''' SwizzleClass.
    ''' </summary>
    Public Function Reorder(ByVal bin() As Byte, ByVal width As Integer, ByVal height As Integer, ByVal depth As Integer, ByVal BitCount As Integer, ByVal Action As SwizzleType) As Byte()
        Dim Swz As New SwizzleClass(width, height, depth),
        x As Integer,
        y As Integer
        ' The output has the same length as the input.
        Dim temp(bin.Length - 1) As Byte
        For z = 0 To height - 1
            For t = 0 To width - 1
                Select Case Action
                    ' De-swizzling reads from the swizzled offset x and writes to the linear
                    ' offset y; Swizzle swaps the two.
                    Case SwizzleType.DeSwizzle
                        y = (z * width + t) * (BitCount / 8)
                        x = Swz.Swizzle(t, z, -1) * (BitCount / 8)
                    Case SwizzleType.Swizzle
                        x = (z * width + t) * (BitCount / 8)
                        y = Swz.Swizzle(t, z, -1) * (BitCount / 8)
                End Select
                For i As Integer = 0 To ((BitCount / 8) - 1)
                    temp(y + i) = bin(x + i)
                Next
            Next t
        Next z
        Return temp
    End Function

End Module

Module Managers

    Public ShaderManager As ContentManager(Of IShader), _
    ObjectManager As ContentManager(Of Obje), _
    BitmapManager As ContentManager(Of Bitmap), _
    ModelManager As ContentManager(Of Model)

    Public Sub Initialize()
        ShaderManager = New ContentManager(Of IShader)
        ObjectManager = New ContentManager(Of Obje)
        BitmapManager = New ContentManager(Of Bitmap)
        ModelManager = New ContentManager(Of Model)
    End Sub

    Public Sub Clear()
        ShaderManager.Clear()
        ObjectManager.Clear()
        BitmapManager.Clear()
        ModelManager.Clear()
    End Sub

    Public Function ReturnShader(ByVal Index As Integer) As IShader
        ' A negative index means no reference and returns Nothing before the library is touched.
        If Index < 0 Then Return Nothing

        If ShaderManager.ItemExists(Index) Then
            Return ShaderManager.GetItem(Index)
        Else
            Dim Shader As IShader = Nothing
            ' The entry's four-character class code picks the shader type, and any other code
            ' leaves Shader as Nothing.
            Select Case MagicInterface.magicMap.Library.Item(Index).Xpe.FourCC
                Case "soso"
                    Shader = New ShaderModel(MagicInterface.magicMap.Library.Item(Index))
                Case "schi"
                    Shader = New ShaderChicago(MagicInterface.magicMap.Library.Item(Index))
                Case "sotr"
                    Shader = New ShaderGeneric(MagicInterface.magicMap.Library.Item(Index))
                Case "senv"
                    Shader = New ShaderEnvironment(MagicInterface.magicMap.Library.Item(Index))
                Case "sgla"
                    Shader = New ShaderGlass(MagicInterface.magicMap.Library.Item(Index))
                Case "smet"
                    Shader = New ShaderMeter(MagicInterface.magicMap.Library.Item(Index))
                Case "swat"
                    Shader = New ShaderWater(MagicInterface.magicMap.Library.Item(Index))
            End Select
            ' Unrecognized shaders are not cached, so each later call repeats the lookup and again
            ' returns Nothing.
            If Not Shader Is Nothing Then ShaderManager.AddItem(Index, Shader)
            Return Shader
        End If
    End Function

    Public Function ReturnObject(ByVal Index As Integer) As Obje
        If Index < 0 Then Return Nothing

        If ObjectManager.ItemExists(Index) Then
            Return ObjectManager.GetItem(Index)
        Else
            Dim Obj As New Obje(MagicInterface.magicMap.Library.Item(Index))
            ObjectManager.AddItem(Index, Obj)
            Return Obj
        End If
    End Function

    Public Function ReturnBitmap(ByVal Index As Integer) As Bitmap
        If Index < 0 Then Return Nothing

        If BitmapManager.ItemExists(Index) Then
            Return BitmapManager.GetItem(Index)
        Else
            Dim Bmp As New Bitmap(MagicInterface.magicMap.Library.Item(Index))
            BitmapManager.AddItem(Index, Bmp)
            Return Bmp
        End If
    End Function

    Public Function ReturnModel(ByVal Index As Integer) As Model
        If Index < 0 Then Return Nothing

        If ModelManager.ItemExists(Index) Then
            Return ModelManager.GetItem(Index)
        Else
            Dim Model As New Model(MagicInterface.magicMap.Library.Item(Index))
            ModelManager.AddItem(Index, Model)
            Return Model
        End If
    End Function

End Module
