''' <summary>
''' Declares the 320-byte header of a shader_transparent_water tag as TagField-attributed public
''' fields on HaloTag, plus RIPPLES_BLOCK, the element type of the ripples list. Like the plasma
''' shader, it names shdr as parent and starts with the same first nine fields, then adds its own
''' base, reflection and ripple settings. In declaration order the field sizes sum to HeaderLength.
''' The ripples list takes 12 bytes in the header, while each of its elements takes the 76 bytes
''' stated in its attribute.
''' </summary>
<Tag("shader_transparent_water", "swat", "shdr", "????", 2, 320)> Public Class SHADER_TRANSPARENT_WATER_TAG
    Inherits HaloTag

#Region " Structures "

    ''' <summary>
    ''' One ripple entry. Its fields add up to 2+2+4+32+4+4+8+2+2+16 = 76 bytes, the size stated on
    ''' the ripples field, so the class and that attribute must change together.
    ''' </summary>
    Public Class RIPPLES_BLOCK
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("contribution factor:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public contribution_factor As Single
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("animation angle:[0,360]", 1, TagFieldAttribute.FieldType.Float1)> Public animation_angle As Single
        <TagField("animation velocity", 1, TagFieldAttribute.FieldType.Float1)> Public animation_velocity As Single
        ''' <summary>
        ''' Float2 holds two Singles, 8 bytes.
        ''' </summary>
        <TagField("map offset", 2, TagFieldAttribute.FieldType.Float2)> Public map_offset() As Single
        <TagField("map repeats", 1, TagFieldAttribute.FieldType.Short1)> Public map_repeats As Short
        <TagField("map index", 1, TagFieldAttribute.FieldType.Short1)> Public map_index As Short
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    End Class

#End Region

#Region " Enums "


#End Region

#Region " Constants "

    Public Const Extension As String = "shader_transparent_water"
    Public Const FourCC As String = "swat"
    Public Const ParentFourCC As String = "shdr"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 2
    ''' <summary>
    ''' 320 is made of 292 bytes of fields through padding_7, 12 for the ripples list and the final
    ''' 16 padding bytes.
    ''' </summary>
    Public Const HeaderLength As Integer = 320

#End Region

#Region " Flags "


#End Region


#Region " Fields "
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("detail level", 1, TagFieldAttribute.FieldType.Enum)> Public detail_level As Short
    <TagField("power", 1, TagFieldAttribute.FieldType.Float1)> Public power As Single
    <TagField("color of emitted light", 3, TagFieldAttribute.FieldType.Float3)> Public color_of_emitted_light() As Single
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color() As Single
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
    <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)> Public material_type As Short
    <TagField("shader type index", 2, TagFieldAttribute.FieldType.Padding)> Public shader_type_index() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' This is a third field labelled flags, so the VB name takes the _2 suffix.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_2 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    ''' <summary>
    ''' Tag references take 16 bytes each and are created with New, so they are not Nothing on a new
    ''' object.
    ''' </summary>
    <TagField("base map", 16, TagFieldAttribute.FieldType.TagReference)> Public base_map As New TAG_REFERENCE
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    <TagField("view perpendicular brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public view_perpendicular_brightness As Single
    <TagField("view perpendicular tint color", 3, TagFieldAttribute.FieldType.Float3)> Public view_perpendicular_tint_color() As Single
    <TagField("view parallel brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public view_parallel_brightness As Single
    <TagField("view parallel tint color", 3, TagFieldAttribute.FieldType.Float3)> Public view_parallel_tint_color() As Single
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    <TagField("reflection map:[0,1]", 16, TagFieldAttribute.FieldType.TagReference)> Public reflection_map As New TAG_REFERENCE
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    ''' <summary>
    ''' These header-level ripple angle, velocity and scale values are separate from the per-entry
    ''' angle and velocity inside RIPPLES_BLOCK.
    ''' </summary>
    <TagField("ripple animation angle:[0,360]", 1, TagFieldAttribute.FieldType.Float1)> Public ripple_animation_angle As Single
    <TagField("ripple animation velocity", 1, TagFieldAttribute.FieldType.Float1)> Public ripple_animation_velocity As Single
    <TagField("ripple scale", 1, TagFieldAttribute.FieldType.Float1)> Public ripple_scale As Single
    <TagField("ripple maps", 16, TagFieldAttribute.FieldType.TagReference)> Public ripple_maps As New TAG_REFERENCE
    ''' <summary>
    ''' This Short is followed by 2 padding bytes, which places the fade factor at offset 220.
    ''' </summary>
    <TagField("ripple mipmap levels", 1, TagFieldAttribute.FieldType.Short1)> Public ripple_mipmap_levels As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    <TagField("ripple mipmap fade factor:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public ripple_mipmap_fade_factor As Single
    <TagField("ripple mipmap detail bias", 1, TagFieldAttribute.FieldType.Float1)> Public ripple_mipmap_detail_bias As Single
    <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    ''' <summary>
    ''' The 76 is the byte size of one RIPPLES_BLOCK, not an element count. The list is not created
    ''' with New and stays Nothing until assigned.
    ''' </summary>
    <TagField("ripples", 76, TagFieldAttribute.FieldType.Block)> Public ripples As List(Of RIPPLES_BLOCK)
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
#End Region

#Region " Field Accessors "


#End Region

End Class
