' Lays out a meter tag. It holds stencil and source bitmap references with their sequence indices,
' colour interpolation settings, empty and full colours, and unmask and mask distances. A trailing
' data container holds the encoded stencil. In declaration order, the fields add up to the header
' length.
Imports Arsenic.TagFieldAttribute

''' <summary>
''' &amp;HAC is 172 bytes. The fields before encoded_stencil add to 152, which leaves 20 bytes for
''' the Prestructure container.
''' </summary>
<Tag("meter", "metr", "????", "????", 1, &HAC)> Public Class METER_TAG : Inherits HaloTag
    Public Const Extension As String = "meter"
    Public Const FourCC As String = "metr"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = &HAC

    ''' <summary>
    ''' DWordFlags takes 4 bytes and is held in an Integer, while the WordFlags fields in the other
    ''' tags use a 2-byte Short.
    ''' </summary>
    <TagField("flags", 1, FieldType.DWordFlags)> Public flags As Integer
    <TagField("stencil bitmaps", 16, FieldType.TagReference)> Public stencil_bitmaps As New TAG_REFERENCE
    <TagField("source bitmap", 16, FieldType.TagReference)> Public source_bitmap As New TAG_REFERENCE
    <TagField("stencil sequence index", 1, FieldType.Short1)> Public stencil_sequence_index As Short
    <TagField("source sequence index", 1, FieldType.Short1)> Public source_sequence_index As Short
    <TagField("", 16, FieldType.Padding)> Public padding() As Byte
    <TagField("", 4, FieldType.Padding)> Public padding_1() As Byte
    <TagField("interpolate colors...", 1, FieldType.Enum)> Public interpolate_colors As Short
    <TagField("anchor colors...", 1, FieldType.Enum)> Public anchor_colors As Short
    <TagField("", 8, FieldType.Padding)> Public padding_2() As Byte
    ''' <summary>
    ''' empty_color and full_color hold four Singles each, 16 bytes apiece.
    ''' </summary>
    <TagField("empty color", 4, FieldType.Float4)> Public empty_color() As Single
    <TagField("full color", 4, FieldType.Float4)> Public full_color() As Single
    <TagField("", 20, FieldType.Padding)> Public padding_3() As Byte
    <TagField("unmask distance:meter units", 1, FieldType.Float1)> Public unmask_distance As Single
    <TagField("mask distance:meter units", 1, FieldType.Float1)> Public mask_distance As Single
    <TagField("", 20, FieldType.Padding)> Public padding_4() As Byte
    <TagField("encoded stencil", 1, FieldType.Prestructure)> Public encoded_stencil As New DATA_CONTAINER
End Class
