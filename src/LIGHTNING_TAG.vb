' Describes the binary layout of a lightning tag as a HaloTag subclass whose fields carry TagField
' attributes. Each attribute gives a label, a size or count, and a FieldType. In declaration
' order, the fields add up to the 264-byte header length. The markers and shader lists hold nested
' element records of 228 and 180 bytes. The Public constants repeat the Tag attribute's arguments,
' so a change to one has to be made to the other.
Imports Arsenic.TagFieldAttribute

''' <summary>
''' &amp;H108 is 264 bytes. The non-block fields add to 2+2+16+4+4+16+8+16+84+88 = 240, which leaves
''' 12 bytes for each of the two Block fields.
''' </summary>
<Tag("lightning", "elec", "????", "????", 1, &H108)> Public Class LIGHTNING_TAG : Inherits HaloTag
    Public Const Extension As String = "lightning"
    Public Const FourCC As String = "elec"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = &H108

    ''' <summary>
    ''' For Padding fields the number is a byte count. For Short, Float and Enum kinds it is an
    ''' element count, so 1 means one value and Float3 uses 3.
    ''' </summary>
    <TagField("", 2, FieldType.Padding)> Public padding() As Byte
    <TagField("count", 1, FieldType.Short1)> Public count As Short
    <TagField("", 16, FieldType.Padding)> Public padding_1() As Byte
    <TagField("near fade distance:world units", 1, FieldType.Float1)> Public near_fade_distance As Single
    <TagField("far fade distance:world units", 1, FieldType.Float1)> Public far_fade_distance As Single
    <TagField("", 16, FieldType.Padding)> Public padding_2() As Byte
    <TagField("jitter scale source", 1, FieldType.Enum)> Public jitter_scale_source As Short
    <TagField("thickness scale source", 1, FieldType.Enum)> Public thickness_scale_source As Short
    <TagField("tint modulation source", 1, FieldType.Enum)> Public tint_modulation_source As Short
    <TagField("brightness scale source", 1, FieldType.Enum)> Public brightness_scale_source As Short
    <TagField("bitmap", 16, FieldType.TagReference)> Public bitmap As New TAG_REFERENCE
    <TagField("", 84, FieldType.Padding)> Public padding_3() As Byte
    ''' <summary>
    ''' For a Block the number is the size of one element: MARKERS_BLOCK's fields add to
    ''' 32+2+2+2+2+76+12+4+4+16+76 = 228.
    ''' </summary>
    <TagField("markers", 228, FieldType.Block)> Public markers As List(Of MARKERS_BLOCK)
    ''' <summary>
    ''' SHADER_BLOCK adds up to 40+2+2+2+2+28+16+2+2+56+28 = 180 bytes, which matches this number.
    ''' </summary>
    <TagField("shader", 180, FieldType.Block)> Public shader As List(Of SHADER_BLOCK)
    <TagField("", 88, FieldType.Padding)> Public padding_4() As Byte

    Public Class MARKERS_BLOCK
        <TagField("attachment marker", 32, FieldType.String)> Public attachment_marker As String
        <TagField("flags", 1, FieldType.WordFlags)> Public flags As Short
        <TagField("", 2, FieldType.Padding)> Public padding() As Byte
        <TagField("octaves to next marker", 1, FieldType.Short1)> Public octaves_to_next_marker As Short
        <TagField("", 2, FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 76, FieldType.Padding)> Public padding_2() As Byte
        <TagField("random position bounds:world units", 3, FieldType.Float3)> Public random_position_bounds() As Single
        <TagField("random jitter:world units", 1, FieldType.Float1)> Public random_jitter As Single
        <TagField("thickness:world units", 1, FieldType.Float1)> Public thickness As Single
        <TagField("tint", 4, FieldType.Float4)> Public tint() As Single
        <TagField("", 76, FieldType.Padding)> Public padding_3() As Byte
    End Class

    Public Class SHADER_BLOCK
        <TagField("", 40, FieldType.Padding)> Public padding() As Byte
        <TagField("shader flags", 1, FieldType.WordFlags)> Public shader_flags As Short
        <TagField("framebuffer blend function", 1, FieldType.Enum)> Public framebuffer_blend_function As Short
        <TagField("framebuffer fade mode", 1, FieldType.Enum)> Public framebuffer_fade_mode As Short
        <TagField("map flags", 1, FieldType.WordFlags)> Public map_flags As Short
        <TagField("", 28, FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 16, FieldType.Padding)> Public padding_2() As Byte
        <TagField("", 2, FieldType.Padding)> Public padding_3() As Byte
        <TagField("", 2, FieldType.Padding)> Public padding_4() As Byte
        <TagField("", 56, FieldType.Padding)> Public padding_5() As Byte
        <TagField("", 28, FieldType.Padding)> Public padding_6() As Byte
    End Class
End Class
