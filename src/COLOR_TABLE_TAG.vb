''' <summary>
''' Declares the color_table layout, whose 12-byte header is only the colors block reference. Each
''' COLORS_BLOCK element is 48 bytes: a 32-byte name string followed by a Float4 color of four
''' Singles.
''' </summary>
<Tag("color_table", "colo", "????", "????", 1, 12)> Public Class COLOR_TABLE_TAG
    Inherits HaloTag

    Public Const Extension As String = "color_table"
    Public Const FourCC As String = "colo"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = 12

    <TagField("colors", 48, TagFieldAttribute.FieldType.Block)> Public colors As List(Of COLORS_BLOCK)

    Public Class COLORS_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("color", 4, TagFieldAttribute.FieldType.Float4)> Public color() As Single

    End Class

End Class
