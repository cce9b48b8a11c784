''' <summary>
''' Declares the fixed-size header of a shader_environment tag as ordered public fields on a HaloTag
''' subclass, each carrying a TagField label, an element count and a field type. The Tag attribute
''' and the matching constants give the extension, the FourCC, the parent code shdr (which is
''' SHADER_TAG's own FourCC) and a HeaderLength of 836. Field order matters: adding the field sizes
''' in declaration order lands exactly on 836. The offsets quoted below come from that running sum.
''' The class declares no methods and holds data only.
''' </summary>
<Tag("shader_environment", "senv", "shdr", "????", 2, 836)>
Public Class SHADER_ENVIRONMENT_TAG : Inherits HaloTag
    ''' <summary>
    ''' These six constants repeat the six Tag attribute arguments in the same order, so a change to
    ''' one has to be made in both places or the two will disagree.
    ''' </summary>
    Public Const Extension As String = "shader_environment"
    Public Const FourCC As String = "senv"
    Public Const ParentFourCC As String = "shdr"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 2
    ''' <summary>
    ''' 836 is the sum of the fields below at their declared sizes. Each short counts 2 bytes, each
    ''' Single 4, each Float3 array 12, each tag reference 16, and each padding array its count in
    ''' bytes.
    ''' </summary>
    Public Const HeaderLength As Integer = 836

    ''' <summary>
    ''' flags through padding repeat SHADER_TAG's fields one for one and fill offsets 0 to 39. They
    ''' are declared again here rather than inherited, so editing that class does not change this
    ''' one.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags As Short
    <TagField("detail level", 1, TagFieldAttribute.FieldType.Enum)> _
    Public detail_level As Short
    <TagField("power", 1, TagFieldAttribute.FieldType.Float1)> _
    Public power As Single
    ''' <summary>
    ''' The Float3 fields are Single arrays declared without a size, so they hold Nothing until
    ''' assigned. The attribute count of 3 is what gives each one 12 bytes in the layout: this one
    ''' spans 8 to 19 and tint_color 20 to 31.
    ''' </summary>
    <TagField("color of emitted light", 3, TagFieldAttribute.FieldType.Float3)> _
    Public color_of_emitted_light() As Single
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public tint_color() As Single
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_1 As Short
    <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)> _
    Public material_type As Short
    ''' <summary>
    ''' Although labelled shader type index, this is declared as a two-byte array with the Padding
    ''' field type rather than as a Short, filling offsets 36 and 37.
    ''' </summary>
    <TagField("shader type index", 2, TagFieldAttribute.FieldType.Padding)> _
    Public shader_type_index() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding() As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_2 As Short
    <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> _
    Public type As Short
    <TagField("lens flare spacing:world units", 1, TagFieldAttribute.FieldType.Float1)> _
    Public lens_flare_spacing As Single
    ''' <summary>
    ''' The lens flare reference spans offsets 48 to 63. The 44 padding bytes after it bring flags_3
    ''' to offset 108.
    ''' </summary>
    <TagField("lens flare", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public lens_flare As New TAG_REFERENCE
    <TagField("", 44, TagFieldAttribute.FieldType.Padding)> _
    Public padding_1() As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_3 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_2() As Byte
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> _
    Public padding_3() As Byte
    <TagField("base map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public base_map As New TAG_REFERENCE
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> _
    Public padding_4() As Byte
    ''' <summary>
    ''' Every Enum short in this part is followed by two padding bytes. Here detail_map_function
    ''' sits at 176, padding fills 178 and 179, and primary_detail_map_scale starts at 180. Like
    ''' every Single offset in this class, 180 is a multiple of four.
    ''' </summary>
    <TagField("detail map function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public detail_map_function As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_5() As Byte
    <TagField("primary detail map scale", 1, TagFieldAttribute.FieldType.Float1)> _
    Public primary_detail_map_scale As Single
    <TagField("primary detail map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public primary_detail_map As New TAG_REFERENCE
    <TagField("secondary detail map scale", 1, TagFieldAttribute.FieldType.Float1)> _
    Public secondary_detail_map_scale As Single
    <TagField("secondary detail map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public secondary_detail_map As New TAG_REFERENCE
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> _
    Public padding_6() As Byte
    <TagField("micro detail map function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public micro_detail_map_function As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_7() As Byte
    <TagField("micro detail map scale", 1, TagFieldAttribute.FieldType.Float1)> _
    Public micro_detail_map_scale As Single
    <TagField("micro detail map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public micro_detail_map As New TAG_REFERENCE
    ''' <summary>
    ''' material_color spans 268 to 279, directly after the micro detail reference at 252 to 267,
    ''' with no padding between them.
    ''' </summary>
    <TagField("material color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public material_color() As Single
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> _
    Public padding_8() As Byte
    <TagField("bump map scale", 1, TagFieldAttribute.FieldType.Float1)> _
    Public bump_map_scale As Single
    <TagField("bump map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public bump_map As New TAG_REFERENCE
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> _
    Public padding_9() As Byte
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> _
    Public padding_10() As Byte
    ''' <summary>
    ''' Going by the attribute labels, u is the u-animation function, u_1 its period in seconds and
    ''' u_2 its scale in base map repeats. v, v_1 and v_2 follow the same pattern, so use the
    ''' labels, not the suffixes, when editing.
    ''' </summary>
    <TagField("u-animation function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public u As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_11() As Byte
    <TagField("u-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public u_1 As Single
    <TagField("u-animation scale:base map repeats", 1, TagFieldAttribute.FieldType.Float1)> _
    Public u_2 As Single
    <TagField("v-animation function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public v As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_12() As Byte
    <TagField("v-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public v_1 As Single
    <TagField("v-animation scale:base map repeats", 1, TagFieldAttribute.FieldType.Float1)> _
    Public v_2 As Single
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> _
    Public padding_13() As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_4 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_14() As Byte
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> _
    Public padding_15() As Byte
    ''' <summary>
    ''' The primary, secondary and plasma groups share one 36-byte layout: on color, off color,
    ''' function short, two padding bytes, period and phase. Each group is followed by 24 padding
    ''' bytes, so the groups start at 412, 472 and 532.
    ''' </summary>
    <TagField("primary on color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public primary_on_color() As Single
    <TagField("primary off color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public primary_off_color() As Single
    <TagField("primary animation function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public primary_animation_function As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_16() As Byte
    <TagField("primary animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public primary_animation_period As Single
    <TagField("primary animation phase:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public primary_animation_phase As Single
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> _
    Public padding_17() As Byte
    <TagField("secondary on color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public secondary_on_color() As Single
    <TagField("secondary off color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public secondary_off_color() As Single
    <TagField("secondary animation function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public secondary_animation_function As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_18() As Byte
    <TagField("secondary animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public secondary_animation_period As Single
    <TagField("secondary animation phase:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public secondary_animation_phase As Single
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> _
    Public padding_19() As Byte
    <TagField("plasma on color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public plasma_on_color() As Single
    <TagField("plasma off color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public plasma_off_color() As Single
    <TagField("plasma animation function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public plasma_animation_function As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_20() As Byte
    <TagField("plasma animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public plasma_animation_period As Single
    <TagField("plasma animation phase:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public plasma_animation_phase As Single
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> _
    Public padding_21() As Byte
    <TagField("map scale", 1, TagFieldAttribute.FieldType.Float1)> _
    Public map_scale As Single
    <TagField("map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public map As New TAG_REFERENCE
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> _
    Public padding_22() As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_5 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_23() As Byte
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> _
    Public padding_24() As Byte
    ''' <summary>
    ''' The [0,1] in the label is text inside the attribute only; nothing in this class limits the
    ''' value. The same holds for the other bracketed ranges.
    ''' </summary>
    <TagField("brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> _
    Public brightness As Single
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> _
    Public padding_25() As Byte
    <TagField("perpendicular color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public perpendicular_color() As Single
    <TagField("parallel color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public parallel_color() As Single
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> _
    Public padding_26() As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_6 As Short
    ''' <summary>
    ''' This is the second field labelled type. The _1 suffix only keeps the member name distinct
    ''' from type, which sits at offset 42; type_1 sits at 722.
    ''' </summary>
    <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> _
    Public type_1 As Short
    <TagField("lightmap brightness scale:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> _
    Public lightmap_brightness_scale As Single
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> _
    Public padding_27() As Byte
    <TagField("perpendicular brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> _
    Public perpendicular_brightness As Single
    <TagField("parallel brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> _
    Public parallel_brightness As Single
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> _
    Public padding_28() As Byte
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> _
    Public padding_29() As Byte
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> _
    Public padding_30() As Byte
    ''' <summary>
    ''' The reflection cube map spans 804 to 819, and the 16 padding bytes after it end exactly at
    ''' 836. Adding or resizing any field without changing HeaderLength, and the matching Tag
    ''' argument, breaks that agreement.
    ''' </summary>
    <TagField("reflection cube map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public reflection_cube_map As New TAG_REFERENCE
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> _
    Public padding_31() As Byte
End Class
