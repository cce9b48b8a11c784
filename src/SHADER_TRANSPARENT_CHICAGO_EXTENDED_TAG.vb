''' <summary>
''' Describes the field layout of the "scex" shader tag. It is a shdr child whose header carries
''' framebuffer blend and fade settings, a lens flare reference and three variable-length blocks:
''' extra shader layers and two lists of texture stage maps. The Tag attribute and the constants
''' below hold the same extension, FourCC, parent FourCC, version and header length, so a change to
''' one must be copied to the other. Members are declared in the order their bytes appear, and each
''' TagField gives a label, a component count or byte size, and a field type. Taking 2 bytes per
''' word, 4 per float, 16 per tag reference and 12 per block, the header fields add up to exactly
''' 120 bytes, which is &amp;H78, and the 220 given for each stage-map block equals the byte total
''' of its nested fields.
''' </summary>
<Tag("shader_transparent_chicago_extended", "scex", "shdr", "????", 1, &H78)> _
Public Class SHADER_TRANSPARENT_CHICAGO_EXTENDED_TAG
    Inherits HaloTag
    Public Const Extension As String = "shader_transparent_chicago_extended"
    Public Const FourCC As String = "scex"
    Public Const ParentFourCC As String = "shdr"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' Must equal the sum of the header field sizes, as must the attribute's &amp;H78. Adding,
    ''' removing or resizing any field in the Fields region without updating both makes the sums
    ''' disagree.
    ''' </summary>
    Public Const HeaderLength As Integer = &H78
#Region "Fields"
    ''' <summary>
    ''' The first 40 bytes, through padding, repeat field for field in the other three shader tags.
    ''' Flags, detail level and power take 2+2+4 bytes, two 12-byte colours bring the total to 32,
    ''' and four 2-byte fields bring it to 40.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("detail level", 1, TagFieldAttribute.FieldType.Enum)> Public detail_level As Short
    <TagField("power", 1, TagFieldAttribute.FieldType.Float1)> Public power As [Single]
    ''' <summary>
    ''' Float3 with count 3 means three Singles. The array has no initializer, so it is Nothing
    ''' until something assigns it, unlike the tag references below, which are created with New.
    ''' </summary>
    <TagField("color of emitted light", 3, TagFieldAttribute.FieldType.Float3)> Public color_of_emitted_light As [Single]()
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color As [Single]()
    ''' <summary>
    ''' The label "flags" is used three times in this header; only the member suffixes _1 and _2
    ''' tell the fields apart.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
    <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)> Public material_type As Short
    ''' <summary>
    ''' Despite its name this is typed as Padding, so its 2 bytes are kept as a raw Byte array
    ''' rather than read as a number.
    ''' </summary>
    <TagField("shader type index", 2, TagFieldAttribute.FieldType.Padding)> Public shader_type_index As Byte()
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    ''' <summary>
    ''' One unsigned byte at offset 40, directly after the shared part, so the [0,255] in the label
    ''' is exactly the range a Byte can hold.
    ''' </summary>
    <TagField("numeric counter limit:[0,255]", 1, TagFieldAttribute.FieldType.Char)> Public numeric_counter_limit As Byte
    ''' <summary>
    ''' CharFlags takes a single byte, which brings the next enum to offset 42.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags_2 As Byte
    <TagField("first map type", 1, TagFieldAttribute.FieldType.Enum)> Public first_map_type As Short
    <TagField("framebuffer blend function", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_function As Short
    <TagField("framebuffer fade mode", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_fade_mode As Short
    <TagField("framebuffer fade source", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_fade_source As Short
    ''' <summary>
    ''' These 2 bytes move the float that follows to offset 52, a multiple of 4.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    ''' <summary>
    ''' The text after the colon in a label, here "world units", names the unit of the value, as
    ''' ":degrees" and ":seconds" do elsewhere.
    ''' </summary>
    <TagField("lens flare spacing:world units", 1, TagFieldAttribute.FieldType.Float1)> Public lens_flare_spacing As [Single]
    <TagField("lens flare", 16, TagFieldAttribute.FieldType.TagReference)> Public lens_flare As New TAG_REFERENCE()
    ''' <summary>
    ''' For blocks the size argument is the byte size of one element. Each extra-layer element is a
    ''' single 16-byte tag reference, so the size is 16.
    ''' </summary>
    <TagField("extra layers", 16, TagFieldAttribute.FieldType.Block)> Public extra_layers As List(Of EXTRA_LAYERS_BLOCK)
    ''' <summary>
    ''' 220 is the total of _4_STAGE_MAPS_BLOCK's fields, traced there; the 2-stage block has the
    ''' same layout and size.
    ''' </summary>
    <TagField("4 stage maps", 220, TagFieldAttribute.FieldType.Block)> Public _4_stage_maps As List(Of _4_STAGE_MAPS_BLOCK)
    <TagField("2 stage maps", 220, TagFieldAttribute.FieldType.Block)> Public _2_stage_maps As List(Of _2_STAGE_MAPS_BLOCK)
    ''' <summary>
    ''' Offset 108: the lens flare reference ends at 72, and the three 12-byte block fields take 36
    ''' more bytes.
    ''' </summary>
    <TagField("extra flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public extra_flags As Int32
    ''' <summary>
    ''' These eight trailing bytes end the header at 120.
    ''' </summary>
    <TagField("i don't belong here", 8, TagFieldAttribute.FieldType.Padding)> Public i_dont_belong_here As Byte()
    ''' <summary>
    ''' There is one element per extra layer, and each holds only a reference to another shader tag.
    ''' </summary>
    Public Class EXTRA_LAYERS_BLOCK
        <TagField("shader", 16, TagFieldAttribute.FieldType.TagReference)> Public shader As New TAG_REFERENCE()
    End Class

    ''' <summary>
    ''' Each element is 220 bytes. Flags, padding and the colour and alpha functions take 84, six
    ''' floats bring it to 108, and the map reference to 124. Then come 40 bytes of padding (164),
    ''' three 16-byte animation groups (212) and the 8-byte rotation centre (220).
    ''' </summary>
    Public Class _4_STAGE_MAPS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("color function", 1, TagFieldAttribute.FieldType.Enum)> Public color_function As Short
        <TagField("alpha function", 1, TagFieldAttribute.FieldType.Enum)> Public alpha_function As Short
        <TagField("", 36, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
        ''' <summary>
        ''' Members ending in _1 hold the offsets and the plain ones hold the scales; only the
        ''' labels say which is which.
        ''' </summary>
        <TagField("map u-scale", 1, TagFieldAttribute.FieldType.Float1)> Public map_u As [Single]
        <TagField("map v-scale", 1, TagFieldAttribute.FieldType.Float1)> Public map_v As [Single]
        <TagField("map u-offset", 1, TagFieldAttribute.FieldType.Float1)> Public map_u_1 As [Single]
        <TagField("map v-offset", 1, TagFieldAttribute.FieldType.Float1)> Public map_v_1 As [Single]
        <TagField("map rotation:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public map_rotation As [Single]
        <TagField("mipmap bias:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public mipmap_bias As [Single]
        <TagField("map^", 16, TagFieldAttribute.FieldType.TagReference)> Public map As New TAG_REFERENCE()
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
        ''' <summary>
        ''' Each animation group is a source and a function as 2-byte enums, followed by period,
        ''' phase and scale as floats, 16 bytes in all. The u, v and rotation groups differ only in
        ''' the unit of their scale.
        ''' </summary>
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
        ''' <summary>
        ''' Float2 holds the two Singles of the centre point and closes the element at byte 220.
        ''' </summary>
        <TagField("rotation-animation center", 2, TagFieldAttribute.FieldType.Float2)> Public rotation_5 As [Single]()
    End Class

    ''' <summary>
    ''' Identical field for field to _4_STAGE_MAPS_BLOCK, so both lists declare 220 bytes per
    ''' element. Because the two are separate classes, an edit to one layout does not carry over to
    ''' the other.
    ''' </summary>
    Public Class _2_STAGE_MAPS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("color function", 1, TagFieldAttribute.FieldType.Enum)> Public color_function As Short
        <TagField("alpha function", 1, TagFieldAttribute.FieldType.Enum)> Public alpha_function As Short
        <TagField("", 36, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
        <TagField("map u-scale", 1, TagFieldAttribute.FieldType.Float1)> Public map_u As [Single]
        <TagField("map v-scale", 1, TagFieldAttribute.FieldType.Float1)> Public map_v As [Single]
        <TagField("map u-offset", 1, TagFieldAttribute.FieldType.Float1)> Public map_u_1 As [Single]
        <TagField("map v-offset", 1, TagFieldAttribute.FieldType.Float1)> Public map_v_1 As [Single]
        <TagField("map rotation:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public map_rotation As [Single]
        <TagField("mipmap bias:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public mipmap_bias As [Single]
        <TagField("map^", 16, TagFieldAttribute.FieldType.TagReference)> Public map As New TAG_REFERENCE()
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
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
#End Region
End Class
