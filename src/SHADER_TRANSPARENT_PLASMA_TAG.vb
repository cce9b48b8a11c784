''' <summary>
''' Declares the byte layout of a shader_transparent_plasma tag as public fields on HaloTag, each
''' marked with a TagField attribute that gives a label, a count and a field type. The Tag attribute
''' repeats the Extension, FourCC, parent codes, Version and HeaderLength constants, so the two must
''' change together. In declaration order the field sizes add up to HeaderLength: a Short is 2
''' bytes, a Single 4, a Float3 12, a tag reference 16 and a padding field its stated byte count.
''' </summary>
<Tag("shader_transparent_plasma", "spla", "shdr", "????", 1, 332)> Public Class SHADER_TRANSPARENT_PLASMA_TAG
    Inherits HaloTag

#Region " Structures "


#End Region

#Region " Enums "


#End Region

#Region " Constants "

    Public Const Extension As String = "shader_transparent_plasma"
    Public Const FourCC As String = "spla"
    Public Const ParentFourCC As String = "shdr"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 1
    ''' <summary>
    ''' The Fields region adds up to 332. For example, the first nine fields take
    ''' 2+2+4+12+12+2+2+2+2 = 40 bytes. Adding, removing or resizing a field means recomputing this
    ''' value and the Tag attribute's last argument.
    ''' </summary>
    Public Const HeaderLength As Integer = 332

#End Region

#Region " Flags "


#End Region


#Region " Fields "
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("detail level", 1, TagFieldAttribute.FieldType.Enum)> Public detail_level As Short
    <TagField("power", 1, TagFieldAttribute.FieldType.Float1)> Public power As Single
    ''' <summary>
    ''' For Float3 the count 3 means three Single components, or 12 bytes. Like every unsized array
    ''' here, it is Nothing until something assigns it.
    ''' </summary>
    <TagField("color of emitted light", 3, TagFieldAttribute.FieldType.Float3)> Public color_of_emitted_light() As Single
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color() As Single
    ''' <summary>
    ''' The label repeats "flags", so the VB name takes a _1 suffix. Match this field by position,
    ''' not by label.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
    <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)> Public material_type As Short
    ''' <summary>
    ''' This field is declared with the Padding type as a Byte array, so its two bytes are held raw
    ''' rather than as a Short.
    ''' </summary>
    <TagField("shader type index", 2, TagFieldAttribute.FieldType.Padding)> Public shader_type_index() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("intensity source", 1, TagFieldAttribute.FieldType.Enum)> Public intensity_source As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    <TagField("intensity exponent", 1, TagFieldAttribute.FieldType.Float1)> Public intensity_exponent As Single
    <TagField("offset source", 1, TagFieldAttribute.FieldType.Enum)> Public offset_source As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    ''' <summary>
    ''' Text after the colon in a label gives a unit, as here, or a bracketed range, as in the
    ''' brightness labels below. It is label text only, and this class does not enforce it.
    ''' </summary>
    <TagField("offset amount:world units", 1, TagFieldAttribute.FieldType.Float1)> Public offset_amount As Single
    <TagField("offset exponent", 1, TagFieldAttribute.FieldType.Float1)> Public offset_exponent As Single
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    <TagField("perpendicular brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public perpendicular_brightness As Single
    <TagField("perpendicular tint color", 3, TagFieldAttribute.FieldType.Float3)> Public perpendicular_tint_color() As Single
    <TagField("parallel brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public parallel_brightness As Single
    <TagField("parallel tint color", 3, TagFieldAttribute.FieldType.Float3)> Public parallel_tint_color() As Single
    <TagField("tint color source", 1, TagFieldAttribute.FieldType.Enum)> Public tint_color_source As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    ''' <summary>
    ''' These six padding fields total 32+2+2+16+4+4 = 60 bytes. They move the offset from 132 to
    ''' 192, where the primary animation period starts.
    ''' </summary>
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_12() As Byte
    <TagField("primary animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public primary_animation_period As Single
    <TagField("primary animation direction", 3, TagFieldAttribute.FieldType.Float3)> Public primary_animation_direction() As Single
    <TagField("primary noise map scale", 1, TagFieldAttribute.FieldType.Float1)> Public primary_noise_map_scale As Single
    ''' <summary>
    ''' A tag reference takes 16 bytes. Unlike the arrays, it is created with New, so it is not
    ''' Nothing on a freshly built object.
    ''' </summary>
    <TagField("primary noise map", 16, TagFieldAttribute.FieldType.TagReference)> Public primary_noise_map_1 As New TAG_REFERENCE
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_13() As Byte
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_14() As Byte
    ''' <summary>
    ''' The secondary group has the same layout as the primary group: period, three-component
    ''' direction, scale, 16-byte reference and padding. Its final 32 padding bytes end the header
    ''' at byte 332.
    ''' </summary>
    <TagField("secondary animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public secondary_animation_period As Single
    <TagField("secondary animation direction", 3, TagFieldAttribute.FieldType.Float3)> Public secondary_animation_direction() As Single
    <TagField("secondary noise map scale", 1, TagFieldAttribute.FieldType.Float1)> Public secondary_noise_map_scale As Single
    <TagField("secondary noise map", 16, TagFieldAttribute.FieldType.TagReference)> Public secondary_noise_map_1 As New TAG_REFERENCE
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_15() As Byte
#End Region

#Region " Field Accessors "


#End Region

End Class
