''' <summary>
''' Maps the flag tag onto a HaloTag subclass: a fixed header of shape enums, grid size in vertices,
''' cell sizes, shader and physics references and wind noise, then one list of attachment points,
''' each naming a marker.
''' </summary>
<Tag(FLAG_TAG.Extension, FLAG_TAG.FourCC, FLAG_TAG.ParentFourCC, FLAG_TAG.GrandParentFourCC, FLAG_TAG.Version, FLAG_TAG.HeaderLength)>
Public Class FLAG_TAG : Inherits HaloTag

#Region " Tag Definition "
    ''' <summary>
    ''' Extension and FourCC are both "flag", a word already four characters long.
    ''' </summary>
    Public Const Extension As String = "flag",
                  FourCC As String = "flag",
                  ParentFourCC As String = "????",
                  GrandParentFourCC As String = "????"

    ''' <summary>
    ''' HeaderLength 96 sums the header: flags 4, four 2-byte members 8, width and height 4, cell
    ''' sizes 8, three references 48, wind noise 4, padding 8 and 12 for the attachment points list.
    ''' </summary>
    Public Const Version As Short = 1,
                 HeaderLength As Integer = 96
#End Region
#Region " Tag Structure "
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    <TagField("trailing edge shape", 1, TagFieldAttribute.FieldType.Enum)> Public trailing_edge_shape As Short
    <TagField("trailing edge shape offset:vertices", 1, TagFieldAttribute.FieldType.Short1)> Public trailing_edge_shape_offset As Short
    <TagField("attached edge shape", 1, TagFieldAttribute.FieldType.Enum)> Public attached_edge_shape As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    <TagField("width:vertices", 1, TagFieldAttribute.FieldType.Short1)> Public width As Short
    <TagField("height:vertices", 1, TagFieldAttribute.FieldType.Short1)> Public height As Short
    <TagField("cell width:world units", 1, TagFieldAttribute.FieldType.Float1)> Public cell_width As Single
    <TagField("cell height:world units", 1, TagFieldAttribute.FieldType.Float1)> Public cell_height As Single
    <TagField("red flag shader^", 16, TagFieldAttribute.FieldType.TagReference)> Public red_flag_shader As New TAG_REFERENCE
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
    <TagField("wind noise:world units per second^2", 1, TagFieldAttribute.FieldType.Float1)> Public wind_noise As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    <TagField("blue flag shader^", 16, TagFieldAttribute.FieldType.TagReference)> Public blue_flag_shader As New TAG_REFERENCE
    ''' <summary>
    ''' The 52 for attachment points is 2 for the height Short, 18 of padding and 32 for the marker
    ''' name; the text after # in the label reads as a description.
    ''' </summary>
    <TagField("attachment points#attachment points determine where the flag is attached", 52, TagFieldAttribute.FieldType.Block)> Public attachment_points As List(Of ATTACHMENT_POINTS_BLOCK)
    Public Class ATTACHMENT_POINTS_BLOCK
        <TagField("height_to_next_attachment:vertices", 1, TagFieldAttribute.FieldType.Short1)> Public height_to_next_attachment As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("marker name^", 32, TagFieldAttribute.FieldType.String)> Public marker_name As String
    End Class
#End Region
End Class
