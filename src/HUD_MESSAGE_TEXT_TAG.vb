''' <summary>
''' Lays out the hud_message_text tag: a data field, a list of two-byte message elements and a list
''' of 64-byte message entries, followed by 84 bytes of padding. With HeaderLength 128, the data
''' field and the two block fields share the first 44 bytes.
''' </summary>
<Tag(HUD_MESSAGE_TEXT_TAG.Extension,
     HUD_MESSAGE_TEXT_TAG.FourCC,
     HUD_MESSAGE_TEXT_TAG.ParentFourCC,
     HUD_MESSAGE_TEXT_TAG.GrandParentFourCC,
     HUD_MESSAGE_TEXT_TAG.Version,
     HUD_MESSAGE_TEXT_TAG.HeaderLength)>
Public Class HUD_MESSAGE_TEXT_TAG
    Inherits HaloTag

    ''' <summary>
    ''' The trailing space keeps this code four characters long, like the other codes.
    ''' </summary>
    Public Const Extension As String = "hud_message_text",
                 FourCC As String = "hmt ",
                 ParentFourCC As String = "????",
                 GrandParentFourCC As String = "????"
    Public Const Version As Short = 1,
                 HeaderLength As Integer = 128

    <TagField("text data", 1, TagFieldAttribute.FieldType.Prestructure)>
    Public text_data As DATA_CONTAINER = New DATA_CONTAINER()

    ''' <summary>
    ''' Element size 2: one type byte and one data byte.
    ''' </summary>
    <TagField("message elements", 2, TagFieldAttribute.FieldType.Block)>
    Public message_elements As List(Of MESSAGE_ELEMENTS_BLOCK)

    ''' <summary>
    ''' Element size 64: a 32-byte name, two 2-byte start indices, a 1-byte panel count, then 3 and
    ''' 24 padding bytes.
    ''' </summary>
    <TagField("messages", 64, TagFieldAttribute.FieldType.Block)>
    Public messages As List(Of MESSAGES_BLOCK)

    <TagField("", 84, TagFieldAttribute.FieldType.Padding)>
    Public padding As Byte()

    Public Class MESSAGE_ELEMENTS_BLOCK
        ''' <summary>
        ''' Brackets escape Type, a reserved word in Visual Basic, so it can serve as the field
        ''' name.
        ''' </summary>
        <TagField("type", 1, TagFieldAttribute.FieldType.Char)>
        Public [type] As Byte

        <TagField("data", 1, TagFieldAttribute.FieldType.Char)>
        Public data As Byte
    End Class

    Public Class MESSAGES_BLOCK
        <TagField("name", 32, TagFieldAttribute.FieldType.String)>
        Public name As String

        ''' <summary>
        ''' Both start indices are signed 16-bit, so neither can hold a value above 32767.
        ''' </summary>
        <TagField("start index into text blob", 1, TagFieldAttribute.FieldType.Short1)>
        Public start_index_into_text_blob As Short

        <TagField("start index of message block", 1, TagFieldAttribute.FieldType.Short1)>
        Public start_index_of_message_block As Short

        <TagField("panel count", 1, TagFieldAttribute.FieldType.Char)>
        Public panel_count As Byte

        <TagField("", 3, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()

        <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
    End Class
End Class
