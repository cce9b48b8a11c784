''' <summary>
''' Declares the 440-byte header of a shader_model tag as ordered public fields on a HaloTag
''' subclass, each with a TagField label, element count and field type. Its parent code, shdr, is
''' SHADER_TAG's FourCC, and its first 40 bytes repeat that class's fields. After them come
''' translucency and change-color settings, base, multipurpose and detail map references, three
''' texture animation groups and reflection settings. The offsets below are running sums of the
''' declared sizes, so they shift if any field is added, removed or resized.
''' </summary>
<Tag("shader_model", "soso", "shdr", "????", 2, 440)>
Public Class SHADER_MODEL_TAG : Inherits HaloTag
    Public Const Extension As String = "shader_model"
    Public Const FourCC As String = "soso"
    Public Const ParentFourCC As String = "shdr"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 2
    ''' <summary>
    ''' 440 equals the summed sizes of the fields below. Each short counts 2 bytes, each Single 4,
    ''' the Float2 center 8, each Float3 12, each tag reference 16, and each padding array its
    ''' count.
    ''' </summary>
    Public Const HeaderLength As Integer = 440

    ''' <summary>
    ''' flags through padding redeclare SHADER_TAG's 40-byte prefix at offsets 0 to 39, so a change
    ''' there must be copied here by hand.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags As Short
    <TagField("detail level", 1, TagFieldAttribute.FieldType.Enum)> _
    Public detail_level As Short
    <TagField("power", 1, TagFieldAttribute.FieldType.Float1)> _
    Public power As Single
    <TagField("color of emitted light", 3, TagFieldAttribute.FieldType.Float3)> _
    Public color_of_emitted_light() As Single
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public tint_color() As Single
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_1 As Short
    <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)> _
    Public material_type As Short
    <TagField("shader type index", 2, TagFieldAttribute.FieldType.Padding)> _
    Public shader_type_index() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding() As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_2 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_1() As Byte
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> _
    Public padding_2() As Byte
    ''' <summary>
    ''' translucency sits at offset 60, after flags_2 at 40 and 16 bytes of padding at 44.
    ''' </summary>
    <TagField("translucency", 1, TagFieldAttribute.FieldType.Float1)> _
    Public translucency As Single
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> _
    Public padding_3() As Byte
    <TagField("change color source", 1, TagFieldAttribute.FieldType.Enum)> _
    Public change_color_source As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_4() As Byte
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> _
    Public padding_5() As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_3 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_6() As Byte
    <TagField("color source", 1, TagFieldAttribute.FieldType.Enum)> _
    Public color_source As Short
    <TagField("animation function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public animation_function As Short
    <TagField("animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public animation_period As Single
    ''' <summary>
    ''' The lower and upper animation color bounds occupy 120 to 131 and 132 to 143, right after the
    ''' 4-byte period at 116.
    ''' </summary>
    <TagField("animation color lower bound", 3, TagFieldAttribute.FieldType.Float3)> _
    Public animation_color_lower_bound() As Single
    <TagField("animation color upper bound", 3, TagFieldAttribute.FieldType.Float3)> _
    Public animation_color_upper_bound() As Single
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> _
    Public padding_7() As Byte
    <TagField("map u-scale", 1, TagFieldAttribute.FieldType.Float1)> _
    Public map_u As Single
    <TagField("map v-scale", 1, TagFieldAttribute.FieldType.Float1)> _
    Public map_v As Single
    <TagField("base map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public base_map As New TAG_REFERENCE
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> _
    Public padding_8() As Byte
    <TagField("multipurpose map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public multipurpose_map As New TAG_REFERENCE
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> _
    Public padding_9() As Byte
    ''' <summary>
    ''' detail_function and detail_mask are adjacent Enum shorts at 212 and 214 with no padding
    ''' between them, which still puts detail_map_scale at 216.
    ''' </summary>
    <TagField("detail function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public detail_function As Short
    <TagField("detail mask", 1, TagFieldAttribute.FieldType.Enum)> _
    Public detail_mask As Short
    <TagField("detail map scale", 1, TagFieldAttribute.FieldType.Float1)> _
    Public detail_map_scale As Single
    <TagField("detail map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public detail_map As New TAG_REFERENCE
    <TagField("detail map v-scale", 1, TagFieldAttribute.FieldType.Float1)> _
    Public detail_map_v As Single
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> _
    Public padding_10() As Byte
    ''' <summary>
    ''' Unlike the environment shader, source and function shorts sit side by side here with no
    ''' padding. u is at 252, u_1 at 254, and three Singles run from 256 to 267. The same 16-byte
    ''' run repeats for v from 268 and rotation from 284, as the labels, not the suffixes, show.
    ''' </summary>
    <TagField("u-animation source", 1, TagFieldAttribute.FieldType.Enum)> _
    Public u As Short
    <TagField("u-animation function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public u_1 As Short
    <TagField("u-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public u_2 As Single
    <TagField("u-animation phase", 1, TagFieldAttribute.FieldType.Float1)> _
    Public u_3 As Single
    <TagField("u-animation scale:repeats", 1, TagFieldAttribute.FieldType.Float1)> _
    Public u_4 As Single
    <TagField("v-animation source", 1, TagFieldAttribute.FieldType.Enum)> _
    Public v As Short
    <TagField("v-animation function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public v_1 As Short
    <TagField("v-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public v_2 As Single
    <TagField("v-animation phase", 1, TagFieldAttribute.FieldType.Float1)> _
    Public v_3 As Single
    <TagField("v-animation scale:repeats", 1, TagFieldAttribute.FieldType.Float1)> _
    Public v_4 As Single
    <TagField("rotation-animation source", 1, TagFieldAttribute.FieldType.Enum)> _
    Public rotation As Short
    <TagField("rotation-animation function", 1, TagFieldAttribute.FieldType.Enum)> _
    Public rotation_1 As Short
    <TagField("rotation-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> _
    Public rotation_2 As Single
    <TagField("rotation-animation phase", 1, TagFieldAttribute.FieldType.Float1)> _
    Public rotation_3 As Single
    <TagField("rotation-animation scale:degrees", 1, TagFieldAttribute.FieldType.Float1)> _
    Public rotation_4 As Single
    ''' <summary>
    ''' rotation_5 is the two-float center, 8 bytes at 300 to 307, declared as an unsized Single
    ''' array like the Float3 fields.
    ''' </summary>
    <TagField("rotation-animation center", 2, TagFieldAttribute.FieldType.Float2)> _
    Public rotation_5() As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> _
    Public padding_11() As Byte
    <TagField("reflection falloff distance:world units", 1, TagFieldAttribute.FieldType.Float1)> _
    Public reflection_falloff_distance As Single
    <TagField("reflection cutoff distance:world units", 1, TagFieldAttribute.FieldType.Float1)> _
    Public reflection_cutoff_distance As Single
    <TagField("perpendicular brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> _
    Public perpendicular_brightness As Single
    <TagField("perpendicular tint color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public perpendicular_tint_color() As Single
    <TagField("parallel brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> _
    Public parallel_brightness As Single
    <TagField("parallel tint color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public parallel_tint_color() As Single
    ''' <summary>
    ''' The cube map reference spans 356 to 371. The four padding arrays after it total 16+4+16+32 =
    ''' 68 bytes, which ends the header at 440.
    ''' </summary>
    <TagField("reflection cube map", 16, TagFieldAttribute.FieldType.TagReference)> _
    Public reflection_cube_map As New TAG_REFERENCE
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> _
    Public padding_12() As Byte
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> _
    Public padding_13() As Byte
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> _
    Public padding_14() As Byte
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> _
    Public padding_15() As Byte
End Class
