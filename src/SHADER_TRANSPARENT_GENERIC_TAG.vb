''' <summary>
''' Describes the field layout of the "sotr" shader tag. It is another shdr child whose header
''' matches the scex tag for its first 72 bytes, up to and including the lens flare reference, and
''' then ends with three blocks: extra shader layers, texture maps and combiner stages. The
''' attribute and the constants carry the same identity values and must change together. With 2
''' bytes per word, 4 per float, 16 per tag reference and 12 per block, the header adds up to 72 +
''' 36 = 108 bytes, which is &amp;H6C. The sizes declared for the map and stage blocks, 100 and 112,
''' equal the byte totals of their nested classes.
''' </summary>
<Tag("shader_transparent_generic", "sotr", "shdr", "????", 1, &H6C)> _
Public Class SHADER_TRANSPARENT_GENERIC_TAG
    Inherits HaloTag
    Public Const Extension As String = "shader_transparent_generic"
    Public Const FourCC As String = "sotr"
    Public Const ParentFourCC As String = "shdr"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' 12 bytes shorter than the scex header's 120, because no 4-byte extra flags or 8 trailing
    ''' padding bytes follow the blocks.
    ''' </summary>
    Public Const HeaderLength As Integer = &H6C
#Region "Fields"
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("detail level", 1, TagFieldAttribute.FieldType.Enum)> Public detail_level As Short
    <TagField("power", 1, TagFieldAttribute.FieldType.Float1)> Public power As [Single]
    <TagField("color of emitted light", 3, TagFieldAttribute.FieldType.Float3)> Public color_of_emitted_light As [Single]()
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color As [Single]()
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
    <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)> Public material_type As Short
    ''' <summary>
    ''' Typed as Padding, so these are held as 2 raw bytes, as in the scex tag.
    ''' </summary>
    <TagField("shader type index", 2, TagFieldAttribute.FieldType.Padding)> Public shader_type_index As Byte()
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    ''' <summary>
    ''' Byte-wide; with the CharFlags byte after it, the pair fills offsets 40 and 41.
    ''' </summary>
    <TagField("numeric counter limit:[0,255]", 1, TagFieldAttribute.FieldType.Char)> Public numeric_counter_limit As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags_2 As Byte
    <TagField("first map type", 1, TagFieldAttribute.FieldType.Enum)> Public first_map_type As Short
    <TagField("framebuffer blend function", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_function As Short
    <TagField("framebuffer fade mode", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_fade_mode As Short
    <TagField("framebuffer fade source", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_fade_source As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    ''' <summary>
    ''' Offset 52, placed there by the 2 padding bytes above.
    ''' </summary>
    <TagField("lens flare spacing:world units", 1, TagFieldAttribute.FieldType.Float1)> Public lens_flare_spacing As [Single]
    <TagField("lens flare", 16, TagFieldAttribute.FieldType.TagReference)> Public lens_flare As New TAG_REFERENCE()
    <TagField("extra layers", 16, TagFieldAttribute.FieldType.Block)> Public extra_layers As List(Of EXTRA_LAYERS_BLOCK)
    ''' <summary>
    ''' Each map element takes 100 bytes, traced in MAPS_BLOCK; each stage element takes 112, traced
    ''' in STAGES_BLOCK.
    ''' </summary>
    <TagField("maps", 100, TagFieldAttribute.FieldType.Block)> Public maps As List(Of MAPS_BLOCK)
    <TagField("stages", 112, TagFieldAttribute.FieldType.Block)> Public stages As List(Of STAGES_BLOCK)
    ''' <summary>
    ''' The same single tag reference per element as in the scex tag.
    ''' </summary>
    Public Class EXTRA_LAYERS_BLOCK
        <TagField("shader", 16, TagFieldAttribute.FieldType.TagReference)> Public shader As New TAG_REFERENCE()
    End Class

    ''' <summary>
    ''' Each element is 100 bytes. Flags and padding take 4, six floats bring it to 28 and the map
    ''' reference to 44. Then u, v and rotation groups of two enums and three floats, 16 bytes each,
    ''' bring it to 92, and the 8-byte centre to 100. It lacks the scex stage maps' padding runs and
    ''' colour and alpha functions, which is why it is 120 bytes shorter.
    ''' </summary>
    Public Class MAPS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("map u-scale", 1, TagFieldAttribute.FieldType.Float1)> Public map_u As [Single]
        <TagField("map v-scale", 1, TagFieldAttribute.FieldType.Float1)> Public map_v As [Single]
        <TagField("map u-offset", 1, TagFieldAttribute.FieldType.Float1)> Public map_u_1 As [Single]
        ''' <summary>
        ''' As in the scex maps, _1 marks the offsets and the unsuffixed members hold the scales.
        ''' </summary>
        <TagField("map v-offset", 1, TagFieldAttribute.FieldType.Float1)> Public map_v_1 As [Single]
        <TagField("map rotation:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public map_rotation As [Single]
        <TagField("mipmap bias:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public mipmap_bias As [Single]
        <TagField("map", 16, TagFieldAttribute.FieldType.TagReference)> Public map As New TAG_REFERENCE()
        <TagField("u-animation source", 1, TagFieldAttribute.FieldType.Enum)> Public u As Short
        <TagField("u-animation function", 1, TagFieldAttribute.FieldType.Enum)> Public u_1 As Short
        <TagField("u-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public u_2 As [Single]
        <TagField("u-animation phase", 1, TagFieldAttribute.FieldType.Float1)> Public u_3 As [Single]
        <TagField("u-animation scale:repeats", 1, TagFieldAttribute.FieldType.Float1)> Public u_4 As [Single]
        <TagField("v-animation source", 1, TagFieldAttribute.FieldType.Enum)> Public v As Short
        <TagField("v-animation function", 1, TagFieldAttribute.FieldType.Enum)> Public v_1 As Short
        <TagField("v-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public v_2 As [Single]
        <TagField("v-animation phase", 1, TagFieldAttribute.FieldType.Float1)> Public v_3 As [Single]
        <TagField("v-animation scale:repeats", 1, TagFieldAttribute.FieldType.Float1)> Public v_4 As [Single]
        <TagField("rotation-animation source", 1, TagFieldAttribute.FieldType.Enum)> Public rotation As Short
        <TagField("rotation-animation function", 1, TagFieldAttribute.FieldType.Enum)> Public rotation_1 As Short
        <TagField("rotation-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_2 As [Single]
        <TagField("rotation-animation phase", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_3 As [Single]
        <TagField("rotation-animation scale:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_4 As [Single]
        <TagField("rotation-animation center", 2, TagFieldAttribute.FieldType.Float2)> Public rotation_5 As [Single]()
    End Class

    ''' <summary>
    ''' Each stage is 112 bytes. Flags and padding take 4, and colour0 source, function and period
    ''' bring it to 12. Three four-float colours of 16 bytes each bring it to 60, and two runs of
    ''' combiner settings follow.
    ''' </summary>
    Public Class STAGES_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("color0 source", 1, TagFieldAttribute.FieldType.Enum)> Public color0_source As Short
        <TagField("color0 animation function", 1, TagFieldAttribute.FieldType.Enum)> Public color0_animation_function As Short
        <TagField("color0 animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public color0_animation_period As [Single]
        ''' <summary>
        ''' Float4 with count 4, so lower bound, upper bound and color1 take 16 bytes each.
        ''' </summary>
        <TagField("color0 animation lower bound", 4, TagFieldAttribute.FieldType.Float4)> Public color0_animation_lower_bound As [Single]()
        <TagField("color0 animation upper bound", 4, TagFieldAttribute.FieldType.Float4)> Public color0_animation_upper_bound As [Single]()
        <TagField("color1", 4, TagFieldAttribute.FieldType.Float4)> Public color1 As [Single]()
        ''' <summary>
        ''' The first run fills bytes 60 to 88 with fourteen 2-byte enums: four inputs, each with
        ''' its mapping, then output AB and CD, each with a function, the mux/sum choice and the
        ''' output mapping.
        ''' </summary>
        <TagField("input A", 1, TagFieldAttribute.FieldType.Enum)> Public input_A As Short
        <TagField("input A mapping", 1, TagFieldAttribute.FieldType.Enum)> Public input_A_mapping As Short
        <TagField("input B", 1, TagFieldAttribute.FieldType.Enum)> Public input_B As Short
        <TagField("input B mapping", 1, TagFieldAttribute.FieldType.Enum)> Public input_B_mapping As Short
        <TagField("input C", 1, TagFieldAttribute.FieldType.Enum)> Public input_C As Short
        <TagField("input C mapping", 1, TagFieldAttribute.FieldType.Enum)> Public input_C_mapping As Short
        <TagField("input D", 1, TagFieldAttribute.FieldType.Enum)> Public input_D As Short
        <TagField("input D mapping", 1, TagFieldAttribute.FieldType.Enum)> Public input_D_mapping As Short
        <TagField("output AB", 1, TagFieldAttribute.FieldType.Enum)> Public output_AB As Short
        <TagField("output AB function", 1, TagFieldAttribute.FieldType.Enum)> Public output_AB_function As Short
        <TagField("output CD", 1, TagFieldAttribute.FieldType.Enum)> Public output_CD As Short
        <TagField("output CD function", 1, TagFieldAttribute.FieldType.Enum)> Public output_CD_function As Short
        <TagField("output AB CD mux/sum", 1, TagFieldAttribute.FieldType.Enum)> Public output_AB_CD_muxsum As Short
        <TagField("output mapping", 1, TagFieldAttribute.FieldType.Enum)> Public output_mapping As Short
        ''' <summary>
        ''' The second run fills bytes 88 to 112 and repeats the first with _1 names. It has no
        ''' output AB or CD function fields, so it is 12 enums and 24 bytes.
        ''' </summary>
        <TagField("input A", 1, TagFieldAttribute.FieldType.Enum)> Public input_A_1 As Short
        <TagField("input A mapping", 1, TagFieldAttribute.FieldType.Enum)> Public input_A_mapping_1 As Short
        <TagField("input B", 1, TagFieldAttribute.FieldType.Enum)> Public input_B_1 As Short
        <TagField("input B mapping", 1, TagFieldAttribute.FieldType.Enum)> Public input_B_mapping_1 As Short
        <TagField("input C", 1, TagFieldAttribute.FieldType.Enum)> Public input_C_1 As Short
        <TagField("input C mapping", 1, TagFieldAttribute.FieldType.Enum)> Public input_C_mapping_1 As Short
        <TagField("input D", 1, TagFieldAttribute.FieldType.Enum)> Public input_D_1 As Short
        <TagField("input D mapping", 1, TagFieldAttribute.FieldType.Enum)> Public input_D_mapping_1 As Short
        ''' <summary>
        ''' Here output CD follows output AB directly. This run's order differs from the first, and
        ''' fields are laid out in declaration order, so it must be kept as written.
        ''' </summary>
        <TagField("output AB", 1, TagFieldAttribute.FieldType.Enum)> Public output_AB_1 As Short
        <TagField("output CD", 1, TagFieldAttribute.FieldType.Enum)> Public output_CD_1 As Short
        <TagField("output AB CD mux/sum", 1, TagFieldAttribute.FieldType.Enum)> Public output_AB_CD_muxsum_1 As Short
        <TagField("output mapping", 1, TagFieldAttribute.FieldType.Enum)> Public output_mapping_1 As Short
    End Class
#End Region
End Class
