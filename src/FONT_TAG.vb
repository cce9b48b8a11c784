''' <summary>
''' Maps the font tag onto a HaloTag subclass: metric Shorts, a list of character tables each
''' holding a list of character indices, four references labelled bold, italic, condense and
''' underline, a list of per-character metrics, and a pixels field held as a DATA_CONTAINER.
''' </summary>
<Tag(FONT_TAG.Extension, FONT_TAG.FourCC, FONT_TAG.ParentFourCC, FONT_TAG.GrandParentFourCC, FONT_TAG.Version, FONT_TAG.HeaderLength)>
Public Class FONT_TAG : Inherits HaloTag

#Region " Tag Definition "
    Public Const Extension As String = "font",
                 FourCC As String = "font",
                 ParentFourCC As String = "????",
                 GrandParentFourCC As String = "????"

    ''' <summary>
    ''' HeaderLength 156 is flags 4, four metric Shorts 8, padding 36, 12 for character tables, four
    ''' references 64 and 12 for characters, which makes 136 and leaves 20 for pixels.
    ''' </summary>
    Public Const Version As Short = 1,
                 HeaderLength As Integer = 156
#End Region
#Region " Tag Structure "
    ''' <summary>
    ''' flags here is an Int1 Integer rather than DWordFlags, but it still takes 4 bytes.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.Int1)> Public flags As Integer
    <TagField("ascending height", 1, TagFieldAttribute.FieldType.Short1)> Public ascending_height As Short
    <TagField("decending height", 1, TagFieldAttribute.FieldType.Short1)> Public decending_height As Short
    <TagField("leading height", 1, TagFieldAttribute.FieldType.Short1)> Public leading_height As Short
    <TagField("leadin width", 1, TagFieldAttribute.FieldType.Short1)> Public leadin_width As Short
    <TagField("", 36, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    ''' <summary>
    ''' 12 is the width of one CHARACTER_TABLES_BLOCK, which holds nothing but its nested 12-byte
    ''' list; each entry of that list is one 2-byte Short, hence the 2.
    ''' </summary>
    <TagField("character tables", 12, TagFieldAttribute.FieldType.Block)> Public character_tables As List(Of CHARACTER_TABLES_BLOCK)
    Public Class CHARACTER_TABLES_BLOCK
        <TagField("character table", 2, TagFieldAttribute.FieldType.Block)> Public character_table As List(Of CHARACTER_TABLE_BLOCK)
        Public Class CHARACTER_TABLE_BLOCK
            <TagField("character index", 1, TagFieldAttribute.FieldType.Short1)> Public character_index As Short
        End Class
    End Class
    <TagField("bold", 16, TagFieldAttribute.FieldType.TagReference)> Public bold As New TAG_REFERENCE
    <TagField("italic", 16, TagFieldAttribute.FieldType.TagReference)> Public italic As New TAG_REFERENCE
    <TagField("condense", 16, TagFieldAttribute.FieldType.TagReference)> Public condense As New TAG_REFERENCE
    <TagField("underline", 16, TagFieldAttribute.FieldType.TagReference)> Public underline As New TAG_REFERENCE
    ''' <summary>
    ''' 20 is one CHARACTERS_BLOCK: seven Shorts 14, padding 2 and the pixels offset Integer 4.
    ''' </summary>
    <TagField("characters", 20, TagFieldAttribute.FieldType.Block)> Public characters As List(Of CHARACTERS_BLOCK)
    Public Class CHARACTERS_BLOCK
        <TagField("character", 1, TagFieldAttribute.FieldType.Short1)> Public character As Short
        <TagField("character width", 1, TagFieldAttribute.FieldType.Short1)> Public character_width As Short
        <TagField("bitmap width", 1, TagFieldAttribute.FieldType.Short1)> Public bitmap_width As Short
        <TagField("bitmap height", 1, TagFieldAttribute.FieldType.Short1)> Public bitmap_height As Short
        <TagField("bitmap origin x", 1, TagFieldAttribute.FieldType.Short1)> Public bitmap_origin_x As Short
        <TagField("bitmap origin y", 1, TagFieldAttribute.FieldType.Short1)> Public bitmap_origin_y As Short
        <TagField("hardware character index", 1, TagFieldAttribute.FieldType.Short1)> Public hardware_character_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("pixels offset", 1, TagFieldAttribute.FieldType.Int1)> Public pixels_offset As Integer
    End Class
    ''' <summary>
    ''' pixels is created with New like the references; its Prestructure type gives count 1, and by
    ''' the header sum it takes the last 20 bytes.
    ''' </summary>
    <TagField("pixels", 1, TagFieldAttribute.FieldType.Prestructure)> Public pixels As New DATA_CONTAINER
#End Region
End Class
