''' <summary>
''' Describes the fixed-size layout of the "smet" shader tag. After the shared 40 bytes, its own
''' fields hold a map reference, five colours, meter and background transparency, and five source
''' enums. With no blocks, the fields sum to the 260-byte header, &amp;H104, which both the
''' attribute and the constants declare.
''' </summary>
<Tag("shader_transparent_meter", "smet", "shdr", "????", 1, &H104)> _
Public Class SHADER_TRANSPARENT_METER_TAG
    Inherits HaloTag
    Public Const Extension As String = "shader_transparent_meter"
    Public Const FourCC As String = "smet"
    Public Const ParentFourCC As String = "shdr"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' The running total is 44 after flags_2 and its padding, 76 after 32 padding bytes, 92 after
    ''' the map and 124 after 32 more padding bytes.
    ''' </summary>
    Public Const HeaderLength As Integer = &H104
#Region "Fields"
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("detail level", 1, TagFieldAttribute.FieldType.Enum)> Public detail_level As Short
    <TagField("power", 1, TagFieldAttribute.FieldType.Float1)> Public power As [Single]
    <TagField("color of emitted light", 3, TagFieldAttribute.FieldType.Float3)> Public color_of_emitted_light As [Single]()
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color As [Single]()
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
    <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)> Public material_type As Short
    <TagField("shader type index", 2, TagFieldAttribute.FieldType.Padding)> Public shader_type_index As Byte()
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_2 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    <TagField("map", 16, TagFieldAttribute.FieldType.TagReference)> Public map As New TAG_REFERENCE()
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
    ''' <summary>
    ''' Five 12-byte colours fill bytes 124 to 184, and the two transparency floats bring the total
    ''' to 192.
    ''' </summary>
    <TagField("gradient min color", 3, TagFieldAttribute.FieldType.Float3)> Public gradient_min_color As [Single]()
    <TagField("gradient max color", 3, TagFieldAttribute.FieldType.Float3)> Public gradient_max_color As [Single]()
    <TagField("background color", 3, TagFieldAttribute.FieldType.Float3)> Public background_color As [Single]()
    <TagField("flash color", 3, TagFieldAttribute.FieldType.Float3)> Public flash_color As [Single]()
    ''' <summary>
    ''' This label repeats the shared tint color at byte 20; the member name tint_color_1 keeps the
    ''' two apart.
    ''' </summary>
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color_1 As [Single]()
    <TagField("meter transparency:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public meter_transparency As [Single]
    <TagField("background transparency:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public background_transparency As [Single]
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    ''' <summary>
    ''' After 24 padding bytes from 192, five 2-byte enums occupy bytes 216 to 226. Then 2 and 32
    ''' padding bytes end the header at 260.
    ''' </summary>
    <TagField("meter brightness source", 1, TagFieldAttribute.FieldType.Enum)> Public meter_brightness_source As Short
    <TagField("flash brightness source", 1, TagFieldAttribute.FieldType.Enum)> Public flash_brightness_source As Short
    <TagField("value source", 1, TagFieldAttribute.FieldType.Enum)> Public value_source As Short
    <TagField("gradient source", 1, TagFieldAttribute.FieldType.Enum)> Public gradient_source As Short
    ''' <summary>
    ''' This member is named flash, although its label reads "flash-extension source".
    ''' </summary>
    <TagField("flash-extension source", 1, TagFieldAttribute.FieldType.Enum)> Public flash As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
#End Region
End Class
