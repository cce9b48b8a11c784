' Declares two UI tag layouts as attribute-annotated classes that the shared tag reader and writer
' walk field by field. The Soul tag is only a list of references to widget definitions, and the
' DeLa tag describes one widget with its nested blocks. Each TagField number is a byte width for
' strings, tag references, padding and blocks. It is an element count for enums, flags and short
' or float arrays. Each header length and block size equals the sum of its fields in declaration
' order, as the worked sums below show.
Imports Magic.Core

<Tag("ui_widget_collection", "Soul", "????", "????", 1, 12)>
Public Class UI_WIDGET_COLLECTION_TAG
    Inherits HaloTag

    Public Const Extension As String = "ui_widget_collection"
    Public Const FourCC As String = "Soul"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Int16 = 1
    ''' <summary>
    ''' 12 is the single block field below, since a block reference takes 12 bytes in these layouts
    ''' (see the 1004 sum in the definition tag).
    ''' </summary>
    Public Const HeaderLength As Integer = 12

#Region "Blocks"
#Region "ui widget definitions"
    Public Class UI_WIDGET_DEFINITIONS_BLOCK
        ''' <summary>
        ''' A tag reference takes 16 bytes, matching TAG_REFERENCE.Read and Write; the referenced
        ''' filename travels separately through ReadRaw and WriteRaw.
        ''' </summary>
        <TagField("ui_widget_definition", 16, TagFieldAttribute.FieldType.TagReference)> Public ui_widget_definition As New TAG_REFERENCE
    End Class
#End Region

#End Region

#Region "Fields"
    ''' <summary>
    ''' 16 is the entry size, because each entry holds just one 16-byte tag reference.
    ''' </summary>
    <TagField("ui widget definitions", 16, TagFieldAttribute.FieldType.Block)> Public ui_widget_definitions As List(Of UI_WIDGET_DEFINITIONS_BLOCK)
#End Region
End Class

<Tag("ui_widget_definition", "DeLa", "????", "????", 1, 1004)>
Public Class UI_WIDGET_DEFINITION_TAG
    Inherits HaloTag
    Public Const Extension As String = "ui_widget_definition"
    Public Const FourCC As String = "DeLa"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Int16 = 1
    ''' <summary>
    ''' 1004 is the sum of the fields below: 56 bytes from widget type through the fade time, six
    ''' 16-byte references (96), five 12-byte block references (60), 16 for text color, 744 of
    ''' padding and 32 of remaining shorts, flags and bounds.
    ''' </summary>
    Public Const HeaderLength As Integer = 1004

#Region "Blocks"
#Region "game data inputs"
    ''' <summary>
    ''' Each entry is 36 bytes: a 2-byte function enum followed by 2 and then 32 bytes of padding.
    ''' </summary>
    Public Class GAME_DATA_INPUTS_BLOCK
        <TagField("function", 1, TagFieldAttribute.FieldType.Enum)> Public _function As Int16
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    End Class
#End Region
#Region "event handlers (1)"
    ''' <summary>
    ''' Each entry is 72 bytes: 4-byte flags, two 2-byte enums, two 16-byte references and the
    ''' 32-byte script slot.
    ''' </summary>
    Public Class EVENT_HANDLERS_1_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("event type", 1, TagFieldAttribute.FieldType.Enum)> Public event_type As Int16
        <TagField("function", 1, TagFieldAttribute.FieldType.Enum)> Public _function As Int16
        <TagField("widget tag", 16, TagFieldAttribute.FieldType.TagReference)> Public widget_tag As New TAG_REFERENCE
        <TagField("sound effect", 16, TagFieldAttribute.FieldType.TagReference)> Public sound_effect As New TAG_REFERENCE
        ''' <summary>
        ''' A String field's number is its fixed width, so this slot always reserves 32 bytes
        ''' whatever the script's length.
        ''' </summary>
        <TagField("script", 32, TagFieldAttribute.FieldType.String)> Public script As String
    End Class
#End Region
#Region "search and replace functions"
    ''' <summary>
    ''' Each entry is 34 bytes: the 32-byte search string plus a 2-byte enum selecting the
    ''' replacement.
    ''' </summary>
    Public Class SEARCH_AND_REPLACE_FUNCTIONS_BLOCK
        <TagField("search string", 32, TagFieldAttribute.FieldType.String)> Public search_string As String
        <TagField("replace function", 1, TagFieldAttribute.FieldType.Enum)> Public replace_function As Int16
    End Class
#End Region
#Region "conditional widgets (1)"
    ''' <summary>
    ''' Each entry is 80 bytes: reference 16, name 32, flags 4, controller index 2 and padding 26.
    ''' </summary>
    Public Class CONDITIONAL_WIDGETS_1_BLOCK
        <TagField("widget tag", 16, TagFieldAttribute.FieldType.TagReference)> Public widget_tag As New TAG_REFERENCE
        <TagField("name (unused)", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("custom controller index (unused)", 1, TagFieldAttribute.FieldType.Short1)> Public custom_controller_index As Int16
        <TagField("", 26, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
#End Region
#Region "child widgets (1)"
    ''' <summary>
    ''' Also 80 bytes: the two extra 2-byte offsets come out of the padding, which shrinks from the
    ''' conditional entry's 26 to 22.
    ''' </summary>
    Public Class CHILD_WIDGETS_1_BLOCK
        <TagField("widget tag", 16, TagFieldAttribute.FieldType.TagReference)> Public widget_tag As New TAG_REFERENCE
        <TagField("name (unused)", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("custom controller index", 1, TagFieldAttribute.FieldType.Short1)> Public custom_controller_index As Int16
        <TagField("vertical offset", 1, TagFieldAttribute.FieldType.Short1)> Public vertical_offset As Int16
        <TagField("horizontal offset", 1, TagFieldAttribute.FieldType.Short1)> Public horizontal_offset As Int16
        <TagField("", 22, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
#End Region
#End Region

#Region "Fields"
    <TagField("widget type", 1, TagFieldAttribute.FieldType.Enum)> Public widget_type As Int16
    <TagField("controller index", 1, TagFieldAttribute.FieldType.Enum)> Public controller_index As Int16
    <TagField("name", 32, TagFieldAttribute.FieldType.String)> Public name As String
    ''' <summary>
    ''' Short4 means four Int16 values, or 8 bytes. The array is not created here, so it stays
    ''' Nothing until read or assigned.
    ''' </summary>
    <TagField("bounds", 4, TagFieldAttribute.FieldType.Short4)> Public bounds As Int16()
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    <TagField("milliseconds to auto close", 1, TagFieldAttribute.FieldType.Int1)> Public milliseconds_to_auto_close As Integer
    <TagField("milliseconds auto close fade time", 1, TagFieldAttribute.FieldType.Int1)> Public milliseconds_auto_close_fade_time As Integer
    <TagField("background bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public background_bitmap As New TAG_REFERENCE
    <TagField("game data inputs", 36, TagFieldAttribute.FieldType.Block)> Public game_data_inputs As List(Of GAME_DATA_INPUTS_BLOCK)
    <TagField("event handlers", 72, TagFieldAttribute.FieldType.Block)> Public event_handlers_1 As List(Of EVENT_HANDLERS_1_BLOCK)
    <TagField("search and replace functions", 34, TagFieldAttribute.FieldType.Block)> Public search_and_replace_functions As List(Of SEARCH_AND_REPLACE_FUNCTIONS_BLOCK)
    ''' <summary>
    ''' Padding contributes only its byte count to the layout; like the other padding arrays, this
    ''' one starts as Nothing.
    ''' </summary>
    <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    <TagField("text label unicode strings list", 16, TagFieldAttribute.FieldType.TagReference)> Public text_label_unicode_strings_list As New TAG_REFERENCE
    <TagField("text font", 16, TagFieldAttribute.FieldType.TagReference)> Public text_font As New TAG_REFERENCE
    ''' <summary>
    ''' Float4 means four Single values, 16 bytes in total.
    ''' </summary>
    <TagField("text color", 4, TagFieldAttribute.FieldType.Float4)> Public text_color As Single()
    <TagField("justification", 1, TagFieldAttribute.FieldType.Enum)> Public justification As Int16
    ''' <summary>
    ''' flags, flags_1 and flags_2 are separate 4-byte fields sharing the label "flags", so only the
    ''' member name tells them apart.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Integer
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    <TagField("string list index", 1, TagFieldAttribute.FieldType.Short1)> Public string_list_index As Int16
    <TagField("horiz offset", 1, TagFieldAttribute.FieldType.Short1)> Public horiz_offset As Int16
    <TagField("vert offset", 1, TagFieldAttribute.FieldType.Short1)> Public vert_offset As Int16
    <TagField("", 26, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_2 As Integer
    <TagField("list header bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public list_header_bitmap As New TAG_REFERENCE
    <TagField("list footer bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public list_footer_bitmap As New TAG_REFERENCE
    <TagField("header bounds", 4, TagFieldAttribute.FieldType.Short4)> Public header_bounds As Int16()
    <TagField("footer bounds", 4, TagFieldAttribute.FieldType.Short4)> Public footer_bounds As Int16()
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    <TagField("extended description widget", 16, TagFieldAttribute.FieldType.TagReference)> Public extended_description_widget As New TAG_REFERENCE
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()
    ''' <summary>
    ''' This 256-byte run and the 32 bytes above it are separate padding fields, adding 288 bytes
    ''' before the conditional block.
    ''' </summary>
    <TagField("", 256, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
    <TagField("conditional widgets", 80, TagFieldAttribute.FieldType.Block)> Public conditional_widgets_1 As List(Of CONDITIONAL_WIDGETS_1_BLOCK)
    ''' <summary>
    ''' Two consecutive 128-byte padding runs sit between the conditional and child blocks.
    ''' </summary>
    <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()
    <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()
    ''' <summary>
    ''' Child widgets is the last header field, so its 12-byte block reference ends exactly at byte
    ''' 1004.
    ''' </summary>
    <TagField("child widgets", 80, TagFieldAttribute.FieldType.Block)> Public child_widgets_1 As List(Of CHILD_WIDGETS_1_BLOCK)
#End Region
End Class
