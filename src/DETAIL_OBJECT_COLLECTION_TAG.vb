''' <summary>
''' Lays out a detail object collection tag as a HaloTag subclass. Its header holds a collection
''' type, a global z offset, a sprite plate reference, the types list and trailing padding. Each
''' entry of types is a nested TYPES_BLOCK record. Sizes in declared order give 128 header bytes and
''' 96 bytes per type entry.
''' </summary>
<Tag("detail_object_collection", "dobc", "????", "????", 1, 128)>
Public Class DETAIL_OBJECT_COLLECTION_TAG
    Inherits HaloTag

    Public Const Extension As String = "detail_object_collection"
    Public Const FourCC As String = "dobc"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1

    Public Const HeaderLength As Integer = 128

    <TagField("collection type", 1, TagFieldAttribute.FieldType.Enum)> Public collection_type As Short
    ''' <summary>
    ''' These 2 bytes after the Short collection_type put global_z_offset at offset 4.
    ''' </summary>
    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("global z offset:applied to all detail objects of in this collection so they don't float above the ground", 1, TagFieldAttribute.FieldType.Float1)> Public global_z_offset As Single
    <TagField(, 44, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("sprite plate", 16, TagFieldAttribute.FieldType.TagReference)> Public sprite_plate As New TAG_REFERENCE

    ''' <summary>
    ''' The types list sits between sprite_plate and padding_2. Worked sum: 68 bytes before it, 12
    ''' for the list entry and 48 after it make 128.
    ''' </summary>
    <TagField("types", 96, TagFieldAttribute.FieldType.Block)> Public types As List(Of TYPES_BLOCK)

    ''' <summary>
    ''' Worked sum of 96 bytes: 32 for name, 1 + 1 + 2, 4, 8 padding, 4 + 4 + 4, 4 padding, 12 + 12
    ''' for the colors, then 4 + 4.
    ''' </summary>
    Public Class TYPES_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        ''' <summary>
        ''' sequence_index and type_flags are single bytes, and the [0,15] range is only in the
        ''' label. The 2 padding bytes bring the offset to 36 for color_override_factor.
        ''' </summary>
        <TagField("sequence index:[0,15]", 1, TagFieldAttribute.FieldType.Char)> Public sequence_index As Byte
        <TagField("type flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public type_flags As Byte
        <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("color override factor", 1, TagFieldAttribute.FieldType.Float1)> Public color_override_factor As Single
        <TagField(, 8, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("near fade distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public near_fade_distance As Single
        <TagField("far fade distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public far_fade_distance As Single
        <TagField("size:world units per pixel", 1, TagFieldAttribute.FieldType.Float1)> Public size As Single
        <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("minimum color:[0,1]", 3, TagFieldAttribute.FieldType.Float3)> Public minimum_color() As Single
        <TagField("maximum color:[0,1]", 3, TagFieldAttribute.FieldType.Float3)> Public maximum_color() As Single
        <TagField("ambient color:[0,255]", 1, TagFieldAttribute.FieldType.Int1)> Public ambient_color As Integer
        <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    End Class

    <TagField(, 48, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
End Class
