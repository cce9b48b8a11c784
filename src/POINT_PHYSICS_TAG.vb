''' <summary>
''' Lays out the 64-byte point_physics header as attributed fields in byte order: a flags word,
''' padding, five Singles, then closing padding. Its constants repeat the Tag attribute's extension,
''' codes, version 1 and length 64, so both must change together.
''' </summary>
<Tag("point_physics", "pphy", "????", "????", 1, 64)> Public Class POINT_PHYSICS_TAG
	Inherits HaloTag

    Public Const Version As Short = 1
    ''' <summary>
    ''' 4 flags + 28 padding + five Singles 20 + 12 padding = 64. The order must stay as declared.
    ''' </summary>
    Public Const HeaderLength As Integer = 64
    'auto-generated
    Public Const Extension As String = "point_physics"
    Public Const FourCC As String = "pphy"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
	
	<TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
	''' <summary>
	''' These 28 bytes at offsets 4 to 31 put density at 32, and the five Singles then run to 51.
	''' </summary>
	<TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
	<TagField("density:g/mL", 1, TagFieldAttribute.FieldType.Float1)> Public density As Single
	<TagField("air friction", 1, TagFieldAttribute.FieldType.Float1)> Public air_friction As Single
	<TagField("water friction", 1, TagFieldAttribute.FieldType.Float1)> Public water_friction As Single
	<TagField("surface friction", 1, TagFieldAttribute.FieldType.Float1)> Public surface_friction As Single
	<TagField("elasticity", 1, TagFieldAttribute.FieldType.Float1)> Public elasticity As Single
	''' <summary>
	''' The last 12 bytes, 52 to 63, bring the header to HeaderLength.
	''' </summary>
	<TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
	
End Class
