''' <summary>
''' Declares the 108-byte header of a shader_transparent_chicago tag as ordered public fields on a
''' HaloTag subclass, with shdr as the parent code. Beyond the 40-byte prefix shared with
''' SHADER_TAG, it adds byte-sized counter and flags fields, framebuffer settings, a lens flare
''' reference, and two Block fields. Those Block fields are lists of the nested EXTRA_LAYERS_BLOCK
''' and MAPS_BLOCK classes. Each nested class describes one list element with the same TagField
''' attributes, and the Block attribute's count equals that element's summed size.
''' </summary>
<Tag("shader_transparent_chicago", "schi", "shdr", "????", 1, 108)>
Public Class SHADER_TRANSPARENT_CHICAGO_TAG : Inherits HaloTag
    Public Const Extension As String = "shader_transparent_chicago"
    Public Const FourCC As String = "schi"
    Public Const ParentFourCC As String = "shdr"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' 108 counts 72 bytes up to the end of lens_flare, 24 for the two Block fields together, the
    ''' 4-byte extra_flags and 8 padding bytes. Since one MAPS_BLOCK alone is 220 bytes, list
    ''' elements are not part of this length.
    ''' </summary>
    Public Const HeaderLength As Integer = 108

    ''' <summary>
    ''' From here on, the attributes rely on implicit line continuation instead of the trailing
    ''' underscore used in the other shader classes; both forms attach the attribute to the next
    ''' field.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flags As Short
    <TagField("detail level", 1, TagFieldAttribute.FieldType.Enum)>
    Public detail_level As Short
    <TagField("power", 1, TagFieldAttribute.FieldType.Float1)>
    Public power As Single
    <TagField("color of emitted light", 3, TagFieldAttribute.FieldType.Float3)>
    Public color_of_emitted_light() As Single
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)>
    Public tint_color() As Single
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flags_1 As Short
    <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)>
    Public material_type As Short
    <TagField("shader type index", 2, TagFieldAttribute.FieldType.Padding)>
    Public shader_type_index() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding() As Byte
    ''' <summary>
    ''' This Byte sits at offset 40, and its 0 to 255 range is exactly the range in its label.
    ''' Together with flags_2 at 41, it fills the space a short would take, so first_map_type still
    ''' starts at 42.
    ''' </summary>
    <TagField("numeric counter limit:[0,255]", 1, TagFieldAttribute.FieldType.Char)>
    Public numeric_counter_limit As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)>
    Public flags_2 As Byte
    <TagField("first map type", 1, TagFieldAttribute.FieldType.Enum)>
    Public first_map_type As Short
    <TagField("framebuffer blend function", 1, TagFieldAttribute.FieldType.Enum)>
    Public framebuffer_blend_function As Short
    <TagField("framebuffer fade mode", 1, TagFieldAttribute.FieldType.Enum)>
    Public framebuffer_fade_mode As Short
    <TagField("framebuffer fade source", 1, TagFieldAttribute.FieldType.Enum)>
    Public framebuffer_fade_source As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_1() As Byte
    <TagField("lens flare spacing:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public lens_flare_spacing As Single
    <TagField("lens flare", 16, TagFieldAttribute.FieldType.TagReference)>
    Public lens_flare As New TAG_REFERENCE
    ''' <summary>
    ''' For Block fields, the count is the size of one element, not space in this header. Here 16
    ''' matches EXTRA_LAYERS_BLOCK's single tag reference. The List is declared without New, so it
    ''' holds Nothing until assigned.
    ''' </summary>
    <TagField("extra layers", 16, TagFieldAttribute.FieldType.Block)>
    Public extra_layers As List(Of EXTRA_LAYERS_BLOCK)

    Public Class EXTRA_LAYERS_BLOCK
        <TagField("shader", 16, TagFieldAttribute.FieldType.TagReference)>
        Public shader As New TAG_REFERENCE
    End Class

    ''' <summary>
    ''' 220 is MAPS_BLOCK's summed size. It adds 48 bytes of flags, padding and the two function
    ''' shorts, 36 padding, six 4-byte Singles, a 16-byte reference, 40 padding, three 16-byte
    ''' animation groups and the 8-byte center.
    ''' </summary>
    <TagField("maps", 220, TagFieldAttribute.FieldType.Block)>
    Public maps As List(Of MAPS_BLOCK)

    Public Class MAPS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding() As Byte
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)>
        Public padding_1() As Byte
        <TagField("color function", 1, TagFieldAttribute.FieldType.Enum)>
        Public color_function As Short
        <TagField("alpha function", 1, TagFieldAttribute.FieldType.Enum)>
        Public alpha_function As Short
        <TagField("", 36, TagFieldAttribute.FieldType.Padding)>
        Public padding_2() As Byte
        <TagField("map u-scale", 1, TagFieldAttribute.FieldType.Float1)>
        Public map_u As Single
        <TagField("map v-scale", 1, TagFieldAttribute.FieldType.Float1)>
        Public map_v As Single
        ''' <summary>
        ''' map_u_1 and map_v_1 are the u- and v-offsets, while map_u and map_v above are the
        ''' scales. Only the attribute labels tell them apart.
        ''' </summary>
        <TagField("map u-offset", 1, TagFieldAttribute.FieldType.Float1)>
        Public map_u_1 As Single
        <TagField("map v-offset", 1, TagFieldAttribute.FieldType.Float1)>
        Public map_v_1 As Single
        <TagField("map rotation:degrees", 1, TagFieldAttribute.FieldType.Float1)>
        Public map_rotation As Single
        <TagField("mipmap bias:[0,1]", 1, TagFieldAttribute.FieldType.Float1)>
        Public mipmap_bias As Single
        <TagField("map^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public map As New TAG_REFERENCE
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)>
        Public padding_3() As Byte
        <TagField("u-animation source", 1, TagFieldAttribute.FieldType.Enum)>
        Public u As Short
        <TagField("u-animation function", 1, TagFieldAttribute.FieldType.Enum)>
        Public u_1 As Short
        <TagField("u-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public u_2 As Single
        <TagField("u-animation phase", 1, TagFieldAttribute.FieldType.Float1)>
        Public u_3 As Single
        <TagField("u-animation scale:repeats", 1, TagFieldAttribute.FieldType.Float1)>
        Public u_4 As Single
        <TagField("v-animation source", 1, TagFieldAttribute.FieldType.Enum)>
        Public v As Short
        <TagField("v-animation function", 1, TagFieldAttribute.FieldType.Enum)>
        Public v_1 As Short
        <TagField("v-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public v_2 As Single
        <TagField("v-animation phase", 1, TagFieldAttribute.FieldType.Float1)>
        Public v_3 As Single
        <TagField("v-animation scale:repeats", 1, TagFieldAttribute.FieldType.Float1)>
        Public v_4 As Single
        <TagField("rotation-animation source", 1, TagFieldAttribute.FieldType.Enum)>
        Public rotation As Short
        <TagField("rotation-animation function", 1, TagFieldAttribute.FieldType.Enum)>
        Public rotation_1 As Short
        <TagField("rotation-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public rotation_2 As Single
        <TagField("rotation-animation phase", 1, TagFieldAttribute.FieldType.Float1)>
        Public rotation_3 As Single
        <TagField("rotation-animation scale:degrees", 1, TagFieldAttribute.FieldType.Float1)>
        Public rotation_4 As Single
        <TagField("rotation-animation center", 2, TagFieldAttribute.FieldType.Float2)>
        Public rotation_5() As Single
    End Class

    ''' <summary>
    ''' After the Block fields at offsets 72 to 95, extra_flags takes offsets 96 to 99 as a
    ''' DWordFlags value in a 4-byte Integer, and padding_2 closes the header at 108.
    ''' </summary>
    <TagField("extra flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
    Public extra_flags As Integer
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
    Public padding_2() As Byte
End Class
