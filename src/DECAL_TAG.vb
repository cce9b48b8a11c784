''' <summary>
''' Lays out a decal tag as a HaloTag subclass through TagField attributes, with no nested block.
''' Its field sizes in declared order exactly fill the 268-byte header, and 164 of those bytes sit
''' in thirteen padding arrays.
''' </summary>
<Tag("decal", "deca", "????", "????", 1, 268)>
Public Class DECAL_TAG
    Inherits HaloTag

    Public Const Extension As String = "decal"
    Public Const FourCC As String = "deca"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1

    ''' <summary>
    ''' Worked sum: 104 bytes of named fields plus 164 bytes of padding gives 268. Resizing any
    ''' field breaks the agreement with this constant and with the Tag attribute.
    ''' </summary>
    Public Const HeaderLength As Integer = 268

    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
    <TagField("layer", 1, TagFieldAttribute.FieldType.Enum)> Public layer As Short
    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("next decal in chain", 16, TagFieldAttribute.FieldType.TagReference)> Public next_decal_in_chain As New TAG_REFERENCE
    ''' <summary>
    ''' Float2 and Float3 fields are two- and three-Single arrays: radius takes 8 bytes, and each
    ''' color bound takes 12.
    ''' </summary>
    <TagField("radius:world units", 2, TagFieldAttribute.FieldType.Float2)> Public radius() As Single
    <TagField(, 12, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("intensity:[0,1]", 2, TagFieldAttribute.FieldType.Float2)> Public intensity() As Single
    <TagField("color lower bounds", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bounds() As Single
    <TagField("color upper bounds", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bounds() As Single
    <TagField(, 12, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("animation loop frame", 1, TagFieldAttribute.FieldType.Short1)> Public animation_loop_frame As Short
    ''' <summary>
    ''' The [1,120] range lives only in the label. This Short is stored as is, with no check here.
    ''' </summary>
    <TagField("animation speed:[1,120] ticks per frame", 1, TagFieldAttribute.FieldType.Short1)> Public animation_speed As Short
    <TagField(, 28, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    <TagField("lifetime:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public lifetime() As Single
    <TagField("decay time:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public decay_time() As Single
    <TagField(, 12, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    ''' <summary>
    ''' padding_4 through padding_7 form one 56-byte run from offset 136 to 192, where
    ''' framebuffer_blend_function begins.
    ''' </summary>
    <TagField(, 40, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    <TagField("framebuffer blend function", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_function As Short
    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    <TagField(, 20, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    ''' <summary>
    ''' map starts at offset 216, after padding_8 and padding_9 skip 22 bytes.
    ''' </summary>
    <TagField("map", 16, TagFieldAttribute.FieldType.TagReference)> Public map As New TAG_REFERENCE
    <TagField(, 20, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte
    <TagField("maximum sprite extent:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_sprite_extent As Single
    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte
    <TagField(, 8, TagFieldAttribute.FieldType.Padding)> Public padding_12() As Byte
End Class
