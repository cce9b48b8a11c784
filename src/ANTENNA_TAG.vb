''' <summary>
''' Declares the 208-byte layout of an antenna tag as a HaloTag subclass, with a nested
''' VERTICES_BLOCK that describes the 128-byte elements of its only block. Counting in declaration
''' order, the fields are a 32-byte string, two 16-byte references, 80 padding bytes, three Singles,
''' 40 padding bytes and a 12-byte block reference.
''' </summary>
<Tag("antenna", "ant!", "????", "????", 1, 208)> Public Class ANTENNA_TAG
    Inherits HaloTag

    Public Const Extension As String = "antenna"
    Public Const FourCC As String = "ant!"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = 208

    ''' <summary>
    ''' String fields give a byte length, here 32, rather than an element count.
    ''' </summary>
    <TagField("attachment marker name", 32, TagFieldAttribute.FieldType.String)> Public attachment_marker_name As String
    <TagField("bitmaps", 16, TagFieldAttribute.FieldType.TagReference)> Public bitmaps As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("", 80, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("spring strength coefficient", 1, TagFieldAttribute.FieldType.Float1)> Public spring_strength_coefficient As Single
    <TagField("falloff pixels", 1, TagFieldAttribute.FieldType.Float1)> Public falloff_pixels As Single
    <TagField("cutoff pixels", 1, TagFieldAttribute.FieldType.Float1)> Public cutoff_pixels As Single
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("vertices", 128, TagFieldAttribute.FieldType.Block)> Public vertices As List(Of VERTICES_BLOCK)

    ''' <summary>
    ''' One element adds up as 4 + 24 + 8 + 4 + 2 + 2 + 16 + 16 + 40 + 12 = 128 bytes, which matches
    ''' the count on vertices. The 2 bytes after the Short sequence index place the first Float4
    ''' color at offset 44.
    ''' </summary>
    Public Class VERTICES_BLOCK
        <TagField("spring strength coefficient", 1, TagFieldAttribute.FieldType.Float1)> Public spring_strength_coefficient As Single
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("angles", 2, TagFieldAttribute.FieldType.Float2)> Public angles() As Single
        <TagField("length:world units", 1, TagFieldAttribute.FieldType.Float1)> Public length As Single
        <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        ''' <summary>
        ''' Float4 fields are four-Single arrays of 16 bytes, allocated only when assigned.
        ''' </summary>
        <TagField("color", 4, TagFieldAttribute.FieldType.Float4)> Public color() As Single
        <TagField("LOD color", 4, TagFieldAttribute.FieldType.Float4)> Public LOD_color() As Single
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte

    End Class

End Class
