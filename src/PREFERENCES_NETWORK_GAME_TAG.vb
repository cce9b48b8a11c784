''' <summary>
''' Lays out a network game preferences tag of 896 bytes. It holds a 32-byte name, two
''' three-component colors, and two tag references, each followed by a bitmap index and 2 bytes of
''' padding.
''' </summary>
<Tag("preferences_network_game", "ngpr", "????", "????", 2, 896)> Public Class PREFERENCES_NETWORK_GAME_TAG
	Inherits HaloTag

    Public Const Version As Short = 2
    Public Const HeaderLength As Integer = 896
    'auto-generated
    Public Const Extension As String = "preferences_network_game"
    Public Const FourCC As String = "ngpr"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
	
	<TagField("name", 32, TagFieldAttribute.FieldType.String)> Public name As String
	''' <summary>
	''' Float3 gives three Singles, 12 bytes per color.
	''' </summary>
	<TagField("primary color", 3, TagFieldAttribute.FieldType.Float3)> Public primary_color() As Single
	<TagField("secondary color", 3, TagFieldAttribute.FieldType.Float3)> Public secondary_color() As Single
	<TagField("pattern", 16, TagFieldAttribute.FieldType.TagReference)> Public pattern As New TAG_REFERENCE
	<TagField("bitmap index", 1, TagFieldAttribute.FieldType.Short1)> Public bitmap_index As Short
	<TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
	<TagField("decal", 16, TagFieldAttribute.FieldType.TagReference)> Public decal As New TAG_REFERENCE
	''' <summary>
	''' Named bitmap_index_1 because the label repeats the one after pattern; this index follows the
	''' decal reference.
	''' </summary>
	<TagField("bitmap index", 1, TagFieldAttribute.FieldType.Short1)> Public bitmap_index_1 As Short
	<TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
	''' <summary>
	''' These 800 bytes of padding make up most of the 896, and the named fields before them take
	''' 96.
	''' </summary>
	<TagField("", 800, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
	
End Class
