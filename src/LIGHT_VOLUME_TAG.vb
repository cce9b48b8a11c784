' Lays out a light volume tag as attributed fields on a HaloTag subclass, using the same pattern
' of label, size or count, and FieldType per field. The fixed record ends in a frames list, and
' each FRAMES_BLOCK element carries the per-frame offset, radius, tint and brightness values. The
' constants mirror the Tag attribute arguments and must stay equal to them.
Imports Arsenic.TagFieldAttribute

''' <summary>
''' &amp;H14C is 332 bytes. The non-block fields add to 320, which leaves 12 for the frames Block
''' field, the same share a block takes in the lightning layout.
''' </summary>
<Tag("light_volume", "mgs2", "????", "????", 1, &H14C)> Public Class LIGHT_VOLUME_TAG : Inherits HaloTag
    Public Const Extension As String = "light_volume"
    Public Const FourCC As String = "mgs2"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = &H14C

    ''' <summary>
    ''' The String field reserves a fixed 32 bytes in the layout, whatever the length of the text.
    ''' </summary>
    <TagField("attachment marker", 32, FieldType.String)> Public attachment_marker As String
    <TagField("", 2, FieldType.Padding)> Public padding() As Byte
    <TagField("flags", 1, FieldType.WordFlags)> Public flags As Short
    <TagField("", 16, FieldType.Padding)> Public padding_1() As Byte
    <TagField("near fade distance:world units", 1, FieldType.Float1)> Public near_fade_distance As Single
    <TagField("far fade distance:world units", 1, FieldType.Float1)> Public far_fade_distance As Single
    ''' <summary>
    ''' The text after the colon in a label, here [0,1], is a range or unit shown with the value.
    ''' This class does not clamp the Single itself.
    ''' </summary>
    <TagField("perpendicular brightness scale:[0,1]", 1, FieldType.Float1)> Public perpendicular_brightness_scale As Single
    <TagField("parallel brightness scale:[0,1]", 1, FieldType.Float1)> Public parallel_brightness_scale As Single
    <TagField("brightness scale source", 1, FieldType.Enum)> Public brightness_scale_source As Short
    <TagField("", 2, FieldType.Padding)> Public padding_2() As Byte
    <TagField("", 20, FieldType.Padding)> Public padding_3() As Byte
    <TagField("map", 16, FieldType.TagReference)> Public map As New TAG_REFERENCE
    <TagField("sequence index", 1, FieldType.Short1)> Public sequence_index As Short
    <TagField("count", 1, FieldType.Short1)> Public count As Short
    <TagField("", 72, FieldType.Padding)> Public padding_4() As Byte
    <TagField("frame animation source", 1, FieldType.Enum)> Public frame_animation_source As Short
    <TagField("", 2, FieldType.Padding)> Public padding_5() As Byte
    <TagField("", 36, FieldType.Padding)> Public padding_6() As Byte
    <TagField("", 64, FieldType.Padding)> Public padding_7() As Byte
    ''' <summary>
    ''' Each frame is 16+4+4+4+32+4+4+4+32+16+16+4+4+32 = 176 bytes.
    ''' </summary>
    <TagField("frames", 176, FieldType.Block)> Public frames As List(Of FRAMES_BLOCK)
    <TagField("", 32, FieldType.Padding)> Public padding_8() As Byte

    Public Class FRAMES_BLOCK
        <TagField("", 16, FieldType.Padding)> Public padding() As Byte
        <TagField("offset from marker:world units", 1, FieldType.Float1)> Public offset_from_marker As Single
        <TagField("offset exponent", 1, FieldType.Float1)> Public offset_exponent As Single
        <TagField("length:world units", 1, FieldType.Float1)> Public length As Single
        <TagField("", 32, FieldType.Padding)> Public padding_1() As Byte
        <TagField("radius hither:world units", 1, FieldType.Float1)> Public radius_hither As Single
        <TagField("radius yon:world units", 1, FieldType.Float1)> Public radius_yon As Single
        <TagField("radius exponent", 1, FieldType.Float1)> Public radius_exponent As Single
        <TagField("", 32, FieldType.Padding)> Public padding_2() As Byte
        ''' <summary>
        ''' A Float4 with count 4 takes 16 bytes, so the two tint colours use 32 of the frame's
        ''' bytes.
        ''' </summary>
        <TagField("tint color hither", 4, FieldType.Float4)> Public tint_color_hither() As Single
        <TagField("tint color yon", 4, FieldType.Float4)> Public tint_color_yon() As Single
        <TagField("tint color exponent", 1, FieldType.Float1)> Public tint_color_exponent As Single
        <TagField("brightness exponent", 1, FieldType.Float1)> Public brightness_exponent As Single
        <TagField("", 32, FieldType.Padding)> Public padding_3() As Byte
    End Class
End Class
