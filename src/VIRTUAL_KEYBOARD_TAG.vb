''' <summary>
''' Describes a virtual keyboard tag as fields with layout attributes: references to a display font,
''' a background bitmap and a special-key label string list, then a block list with one entry per
''' key giving its characters under each modifier combination and its four state bitmaps.
''' </summary>
<Tag("virtual_keyboard", "vcky", "????", "????", 2, 60)>
Public Class VIRTUAL_KEYBOARD_TAG
    Inherits HaloTag
    ''' <summary>
    ''' These constants repeat the Tag attribute's arguments one for one, so a change to either
    ''' should be made to both.
    ''' </summary>
    Public Const Extension As String = "virtual_keyboard"
    Public Const FourCC As String = "vcky"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 2
    Public Const HeaderLength As Integer = 60

    <TagField("display font", 16, TagFieldAttribute.FieldType.TagReference)> Public display_font As New TAG_REFERENCE
    <TagField("background bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public background_bitmap As New TAG_REFERENCE
    <TagField("special key labels string list", 16, TagFieldAttribute.FieldType.TagReference)> Public special_key_labels_string_list As New TAG_REFERENCE
    ''' <summary>
    ''' The 80 equals one key entry: eight 2-byte Short fields (16) plus four 16-byte references
    ''' (64).
    ''' </summary>
    <TagField("virtual keys", 80, TagFieldAttribute.FieldType.Block)>
    Public virtual_keys As List(Of VIRTUAL_KEYS_BLOCK)
    Public Class VIRTUAL_KEYS_BLOCK
        <TagField("keyboard key", 1, TagFieldAttribute.FieldType.Enum)> Public keyboard_key As Short
        ''' <summary>
        ''' Seven character slots follow, one per combination of shift, caps and symbols, each held
        ''' as a Short.
        ''' </summary>
        <TagField("lowercase character", 1, TagFieldAttribute.FieldType.Short1)> Public lowercase_character As Short
        <TagField("shift character", 1, TagFieldAttribute.FieldType.Short1)> Public shift_character As Short
        <TagField("caps character", 1, TagFieldAttribute.FieldType.Short1)> Public caps_character As Short
        <TagField("symbols character", 1, TagFieldAttribute.FieldType.Short1)> Public symbols_character As Short
        <TagField("shift+caps character", 1, TagFieldAttribute.FieldType.Short1)> Public shift_caps_character As Short
        <TagField("shift+symbols character", 1, TagFieldAttribute.FieldType.Short1)> Public shift_symbols_character As Short
        <TagField("caps+symbols character", 1, TagFieldAttribute.FieldType.Short1)> Public caps_symbols_character As Short
        ''' <summary>
        ''' Four background bitmaps follow, one for each key state.
        ''' </summary>
        <TagField("unselected background bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public unselected_background_bitmap As New TAG_REFERENCE
        <TagField("selected background bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public selected_background_bitmap As New TAG_REFERENCE
        <TagField("active background bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public active_background_bitmap As New TAG_REFERENCE
        <TagField("sticky background bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public sticky_background_bitmap As New TAG_REFERENCE
    End Class
End Class
