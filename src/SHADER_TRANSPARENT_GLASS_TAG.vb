''' <summary>
''' Describes the fixed-size layout of the "sgla" shader tag. After the 40 bytes shared with the
''' other shader tags come its own flags, a background tint colour and map, reflection settings with
''' perpendicular and parallel brightness and tint, a bump map, and scaled diffuse and specular maps
''' with their detail maps. It has no blocks, so every field sits in the 480-byte header, and the
''' attribute and the constants must keep &amp;H1E0 in step with the field list.
''' </summary>
<Tag("shader_transparent_glass", "sgla", "shdr", "????", 1, &H1E0)> _
Public Class SHADER_TRANSPARENT_GLASS_TAG
    Inherits HaloTag
    Public Const Extension As String = "shader_transparent_glass"
    Public Const FourCC As String = "sgla"
    Public Const ParentFourCC As String = "shdr"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' The running total is 44 after flags_2 and its padding, 188 after the reflection map, and 340
    ''' after the bump map and its 132 padding bytes. It reaches 412 after the diffuse section and
    ''' 480 after the final 28 padding bytes.
    ''' </summary>
    Public Const HeaderLength As Integer = &H1E0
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
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    ''' <summary>
    ''' Offset 84, after the 40 bytes of padding above.
    ''' </summary>
    <TagField("background tint color", 3, TagFieldAttribute.FieldType.Float3)> Public background_tint_color As [Single]()
    <TagField("background tint map scale", 1, TagFieldAttribute.FieldType.Float1)> Public background_tint_map_scale As [Single]
    <TagField("background tint map", 16, TagFieldAttribute.FieldType.TagReference)> Public background_tint_map As New TAG_REFERENCE()
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    ''' <summary>
    ''' Offset 138, reached through the 20 and 2 padding bytes above.
    ''' </summary>
    <TagField("reflection type", 1, TagFieldAttribute.FieldType.Enum)> Public reflection_type As Short
    ''' <summary>
    ''' The labels give [0,1] for both brightness values, but the fields are plain Singles, and
    ''' nothing in this class holds them to that range.
    ''' </summary>
    <TagField("perpendicular brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public perpendicular_brightness As [Single]
    <TagField("perpendicular tint color", 3, TagFieldAttribute.FieldType.Float3)> Public perpendicular_tint_color As [Single]()
    <TagField("parallel brightness:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public parallel_brightness As [Single]
    <TagField("parallel tint color", 3, TagFieldAttribute.FieldType.Float3)> Public parallel_tint_color As [Single]()
    <TagField("reflection map", 16, TagFieldAttribute.FieldType.TagReference)> Public reflection_map As New TAG_REFERENCE()
    <TagField("bump map scale", 1, TagFieldAttribute.FieldType.Float1)> Public bump_map_scale As [Single]
    <TagField("bump map", 16, TagFieldAttribute.FieldType.TagReference)> Public bump_map As New TAG_REFERENCE()
    <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
    ''' <summary>
    ''' Each map reference is preceded by its own 4-byte scale, so each scale and reference form a
    ''' 20-byte pair.
    ''' </summary>
    <TagField("diffuse map scale", 1, TagFieldAttribute.FieldType.Float1)> Public diffuse_map_scale As [Single]
    <TagField("diffuse map", 16, TagFieldAttribute.FieldType.TagReference)> Public diffuse_map As New TAG_REFERENCE()
    <TagField("diffuse detail map scale", 1, TagFieldAttribute.FieldType.Float1)> Public diffuse_detail_map_scale As [Single]
    <TagField("diffuse detail map", 16, TagFieldAttribute.FieldType.TagReference)> Public diffuse_detail_map As New TAG_REFERENCE()
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()
    ''' <summary>
    ''' The specular section repeats the diffuse one exactly: two scale-and-reference pairs, then 28
    ''' and 4 bytes of padding in the diffuse case, 28 here.
    ''' </summary>
    <TagField("specular map scale", 1, TagFieldAttribute.FieldType.Float1)> Public specular_map_scale As [Single]
    <TagField("specular map", 16, TagFieldAttribute.FieldType.TagReference)> Public specular_map As New TAG_REFERENCE()
    <TagField("specular detail map scale", 1, TagFieldAttribute.FieldType.Float1)> Public specular_detail_map_scale As [Single]
    <TagField("specular detail map", 16, TagFieldAttribute.FieldType.TagReference)> Public specular_detail_map As New TAG_REFERENCE()
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_9 As Byte()
#End Region
End Class
