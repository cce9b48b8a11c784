' Reads and writes binary tag files whose layout comes from attributes on HaloTag subclasses and
' their fields. The Build functions scan the assembly for subclasses and key them by their
' TagAttribute FourCC. TagDefinition turns each field's TagFieldAttribute into a tree, which
' nested blocks extend. FromTagFile picks the subclass from the FourCC at offset 36 and reads
' fields from offset 64 in two passes. The first pass reads every fixed-size header value in
' definition order, and the second reads the trailing data of tag references, containers and
' blocks in that same order. ToTagFile writes the same header and the same two passes, so a change
' on one side must be mirrored on the other.
Imports Magic.Core
Imports System.Reflection

''' <summary>
''' Marks a HaloTag subclass: FourCC is the key for the type, extension and definition dictionaries,
''' and Version is copied into the header that ToTagFile writes.
''' </summary>
<AttributeUsage(AttributeTargets.Class)>
Public Class TagAttribute
    Inherits Attribute

    Private _Extension As String
    Private _HeaderLength As Integer
    Private _Version As Short
    Private _FourCC As String
    Private _ParentFourCC As String
    Private _GrandparentFourCC As String

    Public Property HeaderLength As Integer
        Get
            Return _HeaderLength
        End Get
        Set(ByVal value As Integer)
            _HeaderLength = value
        End Set
    End Property

    Public Property Extension As String
        Get
            Return _Extension
        End Get
        Set(ByVal value As String)
            _Extension = value
        End Set
    End Property

    Public Property FourCC As String
        Get
            Return _FourCC
        End Get
        Set(ByVal value As String)
            _FourCC = value
        End Set
    End Property

    Public Property ParentFourCC As String
        Get
            Return _ParentFourCC
        End Get
        Set(ByVal value As String)
            _ParentFourCC = value
        End Set
    End Property

    Public Property GrandparentFourCC As String
        Get
            Return _GrandparentFourCC
        End Get
        Set(ByVal value As String)
            _GrandparentFourCC = value
        End Set
    End Property

    Public Property Version As Short
        Get
            Return _Version
        End Get
        Set(ByVal value As Short)
            _Version = value
        End Set
    End Property

    ''' <summary>
    ''' The argument order differs from the field order: extension comes first and length, stored as
    ''' HeaderLength, comes last, as the Tag attribute on TAG_COLLECTION_TAG passes them.
    ''' </summary>
    Public Sub New(ByVal extension As String, ByVal fourcc As String, ByVal parentfourcc As String, ByVal grandparentfourcc As String, ByVal version As Short, ByVal length As Integer)
        _FourCC = fourcc
        _ParentFourCC = parentfourcc
        _GrandparentFourCC = grandparentfourcc
        _Version = version
        _HeaderLength = length
        _Extension = extension
    End Sub

End Class

''' <summary>
''' Describes one serialized field. Every instance field of a HaloTag subclass or block element
''' class needs one, because TagDefinition reads its Type and Length without checking for Nothing.
''' </summary>
<AttributeUsage(AttributeTargets.Field)>
Public Class TagFieldAttribute
    Inherits Attribute

    Private _OriginalName As String
    Private _Length As Integer
    Private _Type As FieldType

    ''' <summary>
    ''' Copied into TagDefinition.FieldSize. For Padding it is the number of bytes read into a Byte
    ''' array, and for the Float, Int and Short array kinds it is passed to the reader's array
    ''' methods.
    ''' </summary>
    Public Property Length As Integer
        Get
            Return _Length
        End Get
        Set(ByVal value As Integer)
            _Length = value
        End Set
    End Property

    Public Property OriginalName As String
        Get
            Return _OriginalName
        End Get
        Set(ByVal value As String)
            _OriginalName = value
        End Set
    End Property

    Public Property Type As FieldType
        Get
            Return _Type
        End Get
        Set(ByVal value As FieldType)
            _Type = value
        End Set
    End Property

    ''' <summary>
    ''' With no arguments this describes a Padding field of length 0, which reads an empty byte
    ''' array and writes it back.
    ''' </summary>
    Public Sub New(Optional ByVal name As String = "", Optional ByVal length As Integer = 0, Optional ByVal type As FieldType = FieldType.Padding)
        _Length = length
        _OriginalName = name
        _Type = type
    End Sub

    ''' <summary>
    ''' Kinds ending in 1 are single values and those ending in 2 to 4 are arrays. TagReference,
    ''' Block and the data-container kinds are read in two stages, while Explanation consumes no
    ''' bytes at all.
    ''' </summary>
    Public Enum FieldType As SByte
        Float1 = 0
        Float2 = 1
        Float3 = 2
        Float4 = 3
        Int1 = 4
        Int2 = 5
        Int3 = 6
        Int4 = 7
        [String] = 8
        [Char] = 9
        TagReference = 10
        Block = 11
        BspVertexDataHeader = 12
        ModelIndexBlock = 13
        ModelVertexBlock = 14
        BitmapDataBlock = 15
        SoundDataBlock = 16
        [Enum] = 17
        CharFlags = 18
        WordFlags = 19
        DWordFlags = 20
        Explanation = 21
        Prestructure = 22
        Short1 = 23
        Short2 = 24
        Short3 = 25
        Short4 = 26
        SelfReference = 27
        BspUncompressedVertexBlock = 28
        BspCompressedVertexBlock = 29
        ScriptData = 30
        BitmapPixelData = 31
        Padding = -1
    End Enum

End Class

Public Class HaloTag

    ''' <summary>
    ''' Tries the Xbox tag folder first and the CE folder second, building folder\name.extension
    ''' with the extension looked up by FourCC. It returns Nothing when neither file exists.
    ''' </summary>
    Public Shared Function FromTagFile(ByVal name As String, ByVal fourcc As String, ByVal index As TagIndex) As HaloTag
        Dim tempString As String = String.Format("{0}\{1}.{2}", appSettings.XboxTagFolder, name, MagicInterface.tagExtensions(fourcc))
        If IO.File.Exists(tempString) Then
            Return FromTagFile(tempString, index)
        Else
            tempString = String.Format("{0}\{1}.{2}", appSettings.CETagFolder, name, MagicInterface.tagExtensions(fourcc))
            If IO.File.Exists(tempString) Then
                Return FromTagFile(tempString, index)
            Else
                Return Nothing
            End If
        End If
    End Function

    Public Shared Function FromTagFile(ByVal filename As String, ByVal index As TagIndex) As HaloTag
        ' The whole file is copied into memory and its stream closed before parsing, so the file
        ' is not held open while dependencies are resolved through index.
        Dim eReader As New EndianReader(New IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read), ByteOrder.BigEndian)
        Dim tempArray() As Byte = eReader.ReadBytes(eReader.Length)
        eReader.Close()

        eReader = New EndianReader(New IO.MemoryStream(tempArray), ByteOrder.BigEndian)
        ' Offset 36 holds the FourCC that selects both the subclass to create and its field
        ' definitions. Field data starts right after the 64-byte header.
        eReader.Position = 36
        Dim tempString As String = eReader.ReadString(4, False)
        eReader.Position = 64

        Dim newTag As HaloTag
        ' The new instance's fields start at their defaults, and each one is overwritten from the
        ' stream below.
        newTag = CType(Activator.CreateInstance(MagicInterface.tagTypes(tempString)), HaloTag)

        Dim cDefinition As List(Of TagDefinition) = MagicInterface.tagDefinitions(tempString)
        ' Holds the indices of fields whose data continues after all header values. Only these get
        ' a second read, in the order they were flagged.
        Dim complexFields As New List(Of Integer)
        For i As Integer = 0 To cDefinition.Count - 1
            Dim tempBool As Boolean = False
            cDefinition(i).Field.SetValue(newTag, ReadHeaderValues(cDefinition(i), eReader, index, tempBool))
            If tempBool Then
                complexFields.Add(i)
            End If
        Next
        For i As Integer = 0 To complexFields.Count - 1
            ' The value stored in the first pass is fetched back and handed on, so the partly read
            ' reference, container or list is completed rather than replaced.
            cDefinition(complexFields(i)).Field.SetValue(newTag, ReadComplexValues(cDefinition(complexFields(i)), eReader, cDefinition(complexFields(i)).Field.GetValue(newTag), index))
        Next

        eReader.Close()
        Return newTag
    End Function

    ''' <summary>
    ''' Reads the fixed-size part of one field at the current position and sets complex to True for
    ''' kinds that own data stored later in the stream. Callers must reset complex to False before
    ''' each call, as the loops do, because this function only ever sets it.
    ''' </summary>
    Private Shared Function ReadHeaderValues(ByVal tagFieldInfo As TagDefinition, ByVal eReader As EndianReader, ByVal index As TagIndex, ByRef complex As Boolean) As Object
        Select Case tagFieldInfo.FieldType
            Case TagFieldAttribute.FieldType.String
                ' String fields always pass a fixed 32 to ReadString, whatever the attribute's
                ' Length says.
                Return eReader.ReadString(32)
            Case TagFieldAttribute.FieldType.Float1
                Return eReader.ReadSingle
            Case TagFieldAttribute.FieldType.Float2, TagFieldAttribute.FieldType.Float3, TagFieldAttribute.FieldType.Float4
                Return eReader.ReadSingleArray(tagFieldInfo.FieldSize)
            ' The value type is chosen by width, not meaning, so a DWordFlags or SelfReference
            ' field must be declared as Integer or SetValue will reject the boxed value.
            Case TagFieldAttribute.FieldType.Int1, TagFieldAttribute.FieldType.DWordFlags, TagFieldAttribute.FieldType.SelfReference
                Return eReader.ReadInt32
            ' These block-like kinds are read as plain Int32 arrays, not as Block lists, and never
            ' take part in the second pass.
            Case TagFieldAttribute.FieldType.Int2, TagFieldAttribute.FieldType.Int3, TagFieldAttribute.FieldType.Int4, TagFieldAttribute.FieldType.ModelIndexBlock, TagFieldAttribute.FieldType.BitmapDataBlock, TagFieldAttribute.FieldType.ModelVertexBlock
                Return eReader.ReadInt32Array(tagFieldInfo.FieldSize)
            Case TagFieldAttribute.FieldType.Enum, TagFieldAttribute.FieldType.WordFlags, TagFieldAttribute.FieldType.Short1
                Return eReader.ReadInt16
            Case TagFieldAttribute.FieldType.Short2, TagFieldAttribute.FieldType.Short3, TagFieldAttribute.FieldType.Short4
                Return eReader.ReadInt16Array(tagFieldInfo.FieldSize)
            Case TagFieldAttribute.FieldType.Char, TagFieldAttribute.FieldType.CharFlags
                Return eReader.ReadByte
            Case TagFieldAttribute.FieldType.Padding
                Return eReader.ReadBytes(tagFieldInfo.FieldSize)
            Case TagFieldAttribute.FieldType.TagReference
                complex = True
                Dim tempTagRef As New TAG_REFERENCE
                tempTagRef.Read(eReader)
                Return tempTagRef
            ' BspVertexDataHeader is flagged complex here like the container kinds, but neither
            ' complex pass has a case for it, so only this header part is read or written.
            Case TagFieldAttribute.FieldType.BspVertexDataHeader, TagFieldAttribute.FieldType.SoundDataBlock, TagFieldAttribute.FieldType.Prestructure, TagFieldAttribute.FieldType.BspCompressedVertexBlock, TagFieldAttribute.FieldType.BspUncompressedVertexBlock, TagFieldAttribute.FieldType.ScriptData, TagFieldAttribute.FieldType.BitmapPixelData
                complex = True
                Dim tempContainer As New DATA_CONTAINER
                tempContainer.Read(eReader)
                Return tempContainer
            Case TagFieldAttribute.FieldType.Block
                complex = True
                ' The field's declared list type is created and filled with blockCount blank
                ' ChildType elements; their contents are read in the second pass.
                Dim tempBlock As IList = CType(Activator.CreateInstance(tagFieldInfo.Field.FieldType), IList)
                Dim tempType As Type = tagFieldInfo.ChildType
                Dim blockCount As Integer = eReader.ReadInt32
                ' The count is bounded by the bytes left. For example, with 100 bytes remaining a
                ' count of 500 throws, while a count of 0 or a negative count yields an empty list
                ' because the loop runs no times.
                If blockCount > eReader.Length - eReader.Position Then
                    Throw New IO.InvalidDataException("Block count exceeds the remaining tag data.")
                End If
                For i As Integer = 0 To blockCount - 1
                    tempBlock.Add(Activator.CreateInstance(tempType))
                Next
                ' Eight bytes after the count are skipped. WriteHeaderValues skips the same eight,
                ' so a Block header takes 12 bytes on both sides.
                eReader.Position += 8
                Return tempBlock
            ' Explanation and any kind not listed consume no bytes, and the caller stores Nothing
            ' in the field.
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Completes a field flagged by the first pass by reading its trailing data from the current
    ''' position, and returns the finished object.
    ''' </summary>
    Private Shared Function ReadComplexValues(ByVal tagFieldInfo As TagDefinition, ByVal eReader As EndianReader, ByVal complexStruct As Object, ByVal index As TagIndex) As Object
        Select Case tagFieldInfo.FieldType
            Case TagFieldAttribute.FieldType.TagReference
                Dim tempTagRef As TAG_REFERENCE = CType(complexStruct, TAG_REFERENCE)
                ' The dependency is looked up only when ReadRaw returns True; otherwise the
                ' reference keeps what Read filled in.
                If tempTagRef.ReadRaw(eReader) Then
                    tempTagRef.Reference = index.GetDependencyTag(tempTagRef.Filename, tempTagRef.FourCC)
                End If
                Return tempTagRef
            Case TagFieldAttribute.FieldType.Block
                Dim tempBlock As IList = CType(complexStruct, IList)
                Dim tempType As Type = tagFieldInfo.ChildType
                Dim complexFields As New List(Of Integer)
                ' All element headers come first, then each element's trailing data. For example,
                ' two elements with one reference each are laid out as header0, header1, raw0,
                ' raw1.
                For i As Integer = 0 To tempBlock.Count - 1
                    For ii As Integer = 0 To tagFieldInfo.Children.Count - 1
                        Dim tempBool As Boolean = False
                        tagFieldInfo.Children(ii).Field.SetValue(tempBlock(i), ReadHeaderValues(tagFieldInfo.Children(ii), eReader, index, tempBool))
                        ' Complex children are recorded from element 0 only, since all elements
                        ' share one definition list. With zero elements nothing is recorded and no
                        ' trailing data is read.
                        If tempBool And i = 0 Then
                            complexFields.Add(ii)
                        End If
                    Next
                Next
                For i As Integer = 0 To tempBlock.Count - 1
                    For ii As Integer = 0 To complexFields.Count - 1
                        ' Recursing through this call handles blocks nested inside blocks, and
                        ' each level follows the same header-then-data layout.
                        tagFieldInfo.Children(complexFields(ii)).Field.SetValue(tempBlock(i), ReadComplexValues(tagFieldInfo.Children(complexFields(ii)), eReader, tagFieldInfo.Children(complexFields(ii)).Field.GetValue(tempBlock(i)), index))
                    Next
                Next
                Return tempBlock
            Case TagFieldAttribute.FieldType.SoundDataBlock, TagFieldAttribute.FieldType.Prestructure, TagFieldAttribute.FieldType.BspCompressedVertexBlock, TagFieldAttribute.FieldType.BspUncompressedVertexBlock, TagFieldAttribute.FieldType.ScriptData, TagFieldAttribute.FieldType.BitmapPixelData
                Dim tempContainer As DATA_CONTAINER = CType(complexStruct, DATA_CONTAINER)
                tempContainer.ReadRaw(eReader)
                Return tempContainer
            ' BspVertexDataHeader and every kind not listed return the first-pass object
            ' unchanged.
            Case Else
                Return complexStruct
        End Select
    End Function

    Public Sub ToTagFile(ByVal filename As String)
        ' The runtime subclass's TagAttribute supplies the FourCC and Version. A subclass without
        ' one fails here with a NullReferenceException.
        Dim tempAttribute As TagAttribute = Me.GetType.GetCustomAttribute(Of TagAttribute)
        Dim tempDefinitions As List(Of TagDefinition) = MagicInterface.tagDefinitions(tempAttribute.FourCC)
        ' FileMode.Create replaces any existing file of the same name.
        Dim eWriter As New EndianWriter(New IO.FileStream(filename, IO.FileMode.Create), ByteOrder.BigEndian)
        Try
            ' The first 36 bytes are skipped rather than written, which puts the FourCC at offset
            ' 36, where FromTagFile looks for it.
            eWriter.Position += 36
            eWriter.WriteFourCC(tempAttribute.FourCC)
            ' If each Integer argument writes four bytes and each Short two, the header runs
            ' through 40, 44, 48, 52, 56, 58 and 60 and ends at 64, where FromTagFile starts
            ' reading fields.
            eWriter.Write(0)
            eWriter.Write(64)
            eWriter.Write(0)
            eWriter.Write(0)
            eWriter.Write(tempAttribute.Version)
            eWriter.Write(CType(255, Short))
            eWriter.Write(1651269997)
            Dim complexFields As New List(Of Integer)
            For i As Integer = 0 To tempDefinitions.Count - 1
                Dim tempBool As Boolean = False
                WriteHeaderValues(tempDefinitions(i), eWriter, Me, tempBool)
                If tempBool Then
                    complexFields.Add(i)
                End If
            Next
            ' Trailing data goes after every header value, in the same order the fields were
            ' flagged, matching FromTagFile's second pass.
            For i As Integer = 0 To complexFields.Count - 1
                WriteComplexValues(tempDefinitions(complexFields(i)), eWriter, Me)
            Next
        Catch
            ' On any failure the partly written file is closed and deleted and the exception is
            ' rethrown, so no truncated tag is left behind.
            eWriter.Close()
            IO.File.Delete(filename)
            Throw
        End Try
        eWriter.Close()
    End Sub

    ''' <summary>
    ''' Writes the fixed-size part of one field taken from block, which is the tag itself at top
    ''' level or a list element inside a Block. Each case must emit exactly as many bytes as its
    ''' ReadHeaderValues case consumes, or every later offset shifts.
    ''' </summary>
    Private Sub WriteHeaderValues(ByVal tagFieldInfo As TagDefinition, ByVal eWriter As EndianWriter, ByVal block As Object, ByRef complex As Boolean)
        Select Case tagFieldInfo.FieldType
            Case TagFieldAttribute.FieldType.String
                eWriter.Write(tagFieldInfo.Field.GetValue(block))
            Case TagFieldAttribute.FieldType.Float1
                eWriter.Write(tagFieldInfo.Field.GetValue(block))
            Case TagFieldAttribute.FieldType.Float2, TagFieldAttribute.FieldType.Float3, TagFieldAttribute.FieldType.Float4
                eWriter.WriteArray(tagFieldInfo.Field.GetValue(block))
            Case TagFieldAttribute.FieldType.Int1, TagFieldAttribute.FieldType.DWordFlags, TagFieldAttribute.FieldType.SelfReference
                eWriter.Write(tagFieldInfo.Field.GetValue(block))
            Case TagFieldAttribute.FieldType.Int2, TagFieldAttribute.FieldType.Int3, TagFieldAttribute.FieldType.Int4, TagFieldAttribute.FieldType.ModelIndexBlock, TagFieldAttribute.FieldType.BitmapDataBlock, TagFieldAttribute.FieldType.ModelVertexBlock
                eWriter.WriteArray(tagFieldInfo.Field.GetValue(block))
            Case TagFieldAttribute.FieldType.Enum, TagFieldAttribute.FieldType.WordFlags, TagFieldAttribute.FieldType.Short1
                eWriter.Write(tagFieldInfo.Field.GetValue(block))
            Case TagFieldAttribute.FieldType.Short2, TagFieldAttribute.FieldType.Short3, TagFieldAttribute.FieldType.Short4
                eWriter.WriteArray(tagFieldInfo.Field.GetValue(block))
            Case TagFieldAttribute.FieldType.Char, TagFieldAttribute.FieldType.CharFlags
                eWriter.Write(tagFieldInfo.Field.GetValue(block))
            Case TagFieldAttribute.FieldType.Padding
                eWriter.Write(tagFieldInfo.Field.GetValue(block))
            Case TagFieldAttribute.FieldType.TagReference
                complex = True
                Dim tempTagRef As TAG_REFERENCE = CType(tagFieldInfo.Field.GetValue(block), TAG_REFERENCE)
                tempTagRef.Write(eWriter)
            Case TagFieldAttribute.FieldType.BspVertexDataHeader, TagFieldAttribute.FieldType.SoundDataBlock, TagFieldAttribute.FieldType.Prestructure, TagFieldAttribute.FieldType.BspCompressedVertexBlock, TagFieldAttribute.FieldType.BspUncompressedVertexBlock, TagFieldAttribute.FieldType.ScriptData, TagFieldAttribute.FieldType.BitmapPixelData
                complex = True
                Dim tempContainer As DATA_CONTAINER = CType(tagFieldInfo.Field.GetValue(block), DATA_CONTAINER)
                tempContainer.Write(eWriter)
            Case TagFieldAttribute.FieldType.Block
                complex = True
                Dim tempBlock As IList = CType(tagFieldInfo.Field.GetValue(block), IList)
                ' Only the element count goes here, followed by the eight bytes the reader skips;
                ' the elements themselves are written by WriteComplexValues.
                eWriter.Write(tempBlock.Count)
                eWriter.Position += 8
        End Select
    End Sub

    ''' <summary>
    ''' Unlike ReadComplexValues, complexStruct here is the object that owns the field, not the
    ''' field's value, so each case fetches the value itself.
    ''' </summary>
    Private Sub WriteComplexValues(ByVal tagFieldInfo As TagDefinition, ByVal eWriter As EndianWriter, ByVal complexStruct As Object)
        Select Case tagFieldInfo.FieldType
            Case TagFieldAttribute.FieldType.TagReference
                Dim tempTagRef As TAG_REFERENCE = CType(tagFieldInfo.Field.GetValue(complexStruct), TAG_REFERENCE)
                tempTagRef.WriteRaw(eWriter)
            Case TagFieldAttribute.FieldType.Block
                Dim tempBlock As IList = CType(tagFieldInfo.Field.GetValue(complexStruct), IList)
                Dim tempType As Type = tagFieldInfo.ChildType
                Dim complexFields As New List(Of Integer)
                ' Mirrors the reader: every element's header values come first, then each
                ' element's trailing data, with the complex children taken from element 0.
                For i As Integer = 0 To tempBlock.Count - 1
                    For ii As Integer = 0 To tagFieldInfo.Children.Count - 1
                        Dim tempBool As Boolean = False
                        WriteHeaderValues(tagFieldInfo.Children(ii), eWriter, tempBlock(i), tempBool)
                        If tempBool And i = 0 Then
                            complexFields.Add(ii)
                        End If
                    Next
                Next
                For i As Integer = 0 To tempBlock.Count - 1
                    For ii As Integer = 0 To complexFields.Count - 1
                        WriteComplexValues(tagFieldInfo.Children(complexFields(ii)), eWriter, tempBlock(i))
                    Next
                Next
            Case TagFieldAttribute.FieldType.SoundDataBlock, TagFieldAttribute.FieldType.Prestructure, TagFieldAttribute.FieldType.BspCompressedVertexBlock, TagFieldAttribute.FieldType.BspUncompressedVertexBlock, TagFieldAttribute.FieldType.ScriptData, TagFieldAttribute.FieldType.BitmapPixelData
                Dim tempContainer As DATA_CONTAINER = CType(tagFieldInfo.Field.GetValue(complexStruct), DATA_CONTAINER)
                tempContainer.WriteRaw(eWriter)
        End Select
    End Sub

    ''' <summary>
    ''' Scans only HaloTag's own assembly, so subclasses elsewhere are not found. A subclass without
    ''' TagAttribute raises NullReferenceException, and two subclasses sharing a FourCC make
    ''' Dictionary.Add throw ArgumentException.
    ''' </summary>
    Public Shared Function BuildTagTypeDictionary() As Dictionary(Of String, Type)
        Dim baseType As Type = GetType(HaloTag)
        Dim tempEnumerable = From t As Type In baseType.Assembly.GetTypes Where t.IsSubclassOf(baseType) Select t
        Dim tempDictionary As New Dictionary(Of String, Type)
        For Each tempType As Type In tempEnumerable
            Dim tempAttribute As TagAttribute = tempType.GetCustomAttribute(Of TagAttribute)
            tempDictionary.Add(tempAttribute.FourCC, tempType)
        Next
        Return tempDictionary
    End Function

    ''' <summary>
    ''' Uses the same scan and the same failure rules, mapping each FourCC to its Extension string.
    ''' </summary>
    Public Shared Function BuildExtensionDictionary() As Dictionary(Of String, String)
        Dim baseType As Type = GetType(HaloTag)
        Dim tempEnumerable = From t As Type In baseType.Assembly.GetTypes Where t.IsSubclassOf(baseType) Select t
        Dim tempDictionary As New Dictionary(Of String, String)
        For Each tempType As Type In tempEnumerable
            Dim tempAttribute As TagAttribute = tempType.GetCustomAttribute(Of TagAttribute)
            tempDictionary.Add(tempAttribute.FourCC, tempAttribute.Extension)
        Next
        Return tempDictionary
    End Function

    ''' <summary>
    ''' Builds, for each FourCC, the ordered field list that the read and write passes walk. The
    ''' byte layout follows the order GetFields returns, and every instance field, public or not,
    ''' must carry TagFieldAttribute.
    ''' </summary>
    Public Shared Function BuildTagDefinitionDictionary() As Dictionary(Of String, List(Of TagDefinition))
        Dim baseType As Type = GetType(HaloTag)
        Dim tempEnumerable = From t As Type In baseType.Assembly.GetTypes Where t.IsSubclassOf(baseType) Select t
        Dim tempDictionary As New Dictionary(Of String, List(Of TagDefinition))
        For Each tempType As Type In tempEnumerable
            Dim tempAttribute As TagAttribute = tempType.GetCustomAttribute(Of TagAttribute)
            Dim tempDefinition As New List(Of TagDefinition)
            Dim tempFields As FieldInfo() = tempType.GetFields(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
            For i As Integer = 0 To tempFields.Length - 1
                tempDefinition.Add(New TagDefinition(tempFields(i)))
            Next
            tempDictionary.Add(tempAttribute.FourCC, tempDefinition)
        Next
        Return tempDictionary
    End Function

    ''' <summary>
    ''' Holds one node per field: Block nodes carry ChildType and Children for the element class,
    ''' and other nodes leave both as Nothing.
    ''' </summary>
    Public Class TagDefinition
        Public FieldType As TagFieldAttribute.FieldType
        Public FieldSize As Integer
        Public Field As FieldInfo
        Public ChildType As Type
        Public Children As List(Of TagDefinition)

        Public Sub New(ByVal fInfo As System.Reflection.FieldInfo)
            Field = fInfo
            Dim fieldAttribute As TagFieldAttribute = fInfo.GetCustomAttribute(Of TagFieldAttribute)
            FieldType = fieldAttribute.Type
            FieldSize = fieldAttribute.Length
            If FieldType = TagFieldAttribute.FieldType.Block Then
                Children = New List(Of TagDefinition)
                ' The element type is the list's first generic argument, so List(Of
                ' TAG_REFERENCES_BLOCK) gives TAG_REFERENCES_BLOCK. A Block field of a non-generic
                ' type throws here.
                ChildType = fInfo.FieldType.GenericTypeArguments(0)
                Dim tempFields As FieldInfo() = ChildType.GetFields(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
                For i As Integer = 0 To tempFields.Length - 1
                    ' Recursion builds the whole tree up front, so nested blocks need no further
                    ' reflection while reading or writing.
                    Children.Add(New TagDefinition(tempFields(i)))
                Next
            End If
        End Sub
    End Class
End Class
