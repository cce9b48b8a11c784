''' <summary>
''' Lays out the hud_number tag: one 16-byte bitmap reference, six single-byte widths and offsets,
''' and 78 bytes of padding, which together make the 100-byte HeaderLength.
''' </summary>
<Tag(HUD_NUMBER_TAG.Extension,
     HUD_NUMBER_TAG.FourCC,
     HUD_NUMBER_TAG.ParentFourCC,
     HUD_NUMBER_TAG.GrandParentFourCC,
     HUD_NUMBER_TAG.Version,
     HUD_NUMBER_TAG.HeaderLength)>
Public Class HUD_NUMBER_TAG
    Inherits HaloTag

    Public Const Extension As String = "hud_number",
                 FourCC As String = "hud#",
                 ParentFourCC As String = "????",
                 GrandParentFourCC As String = "????"
    Public Const Version As Short = 1,
                 HeaderLength As Integer = 100

    <TagField("digits bitmap", 16, TagFieldAttribute.FieldType.TagReference)>
    Public digits_bitmap As TAG_REFERENCE = New TAG_REFERENCE()

    ''' <summary>
    ''' Each of these six values is one unsigned byte, so each ranges from 0 to 255.
    ''' </summary>
    <TagField("bitmap digit width", 1, TagFieldAttribute.FieldType.Char)>
    Public bitmap_digit_width As Byte

    <TagField("screen digit width", 1, TagFieldAttribute.FieldType.Char)>
    Public screen_digit_width As Byte

    <TagField("x offset", 1, TagFieldAttribute.FieldType.Char)>
    Public x_offset As Byte

    <TagField("y offset", 1, TagFieldAttribute.FieldType.Char)>
    Public y_offset As Byte

    <TagField("decimal point width", 1, TagFieldAttribute.FieldType.Char)>
    Public decimal_point_width As Byte

    <TagField("colon width", 1, TagFieldAttribute.FieldType.Char)>
    Public colon_width As Byte

    ''' <summary>
    ''' These 2 bytes take the running offset from 22 to 24, and the 76 that follow complete the
    ''' 100.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding As Byte()

    <TagField("", 76, TagFieldAttribute.FieldType.Padding)>
    Public padding_1 As Byte()

End Class
