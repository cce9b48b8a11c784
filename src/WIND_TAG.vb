''' <summary>
''' Describes the wind tag layout for the HaloTag base, with the attribute and the constants giving
''' extension, code, version 1 and a 64-byte header.
''' </summary>
<Tag("wind", "wind", "????", "????", 1, 64)>
Public Class WIND_TAG
    Inherits HaloTag
    Public Const Extension As String = "wind"
    Public Const FourCC As String = "wind"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' Two Float2 fields (16 bytes), three Singles (12) and 36 padding bytes make up the 64.
    ''' </summary>
    Public Const HeaderLength As Integer = 64
    <TagField("velocity:world units", 2, TagFieldAttribute.FieldType.Float2)> Public velocity() As Single
    <TagField("variation area", 2, TagFieldAttribute.FieldType.Float2)> Public variation_area() As Single
    <TagField("local variation weight", 1, TagFieldAttribute.FieldType.Float1)> Public local_variation_weight As Single
    <TagField("local variation rate", 1, TagFieldAttribute.FieldType.Float1)> Public local_variation_rate As Single
    <TagField("damping", 1, TagFieldAttribute.FieldType.Float1)> Public damping As Single
    'I can guess what this is after little mapping but IDK
    <TagField("", 36, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte

End Class
