''' <summary>
''' Declares a "mply" tag whose entire 12-byte header is one Block field, the same 12 bytes a nested
''' list takes inside the collision tag; each 68-byte element pairs two 16-byte tag references with
''' a 32-byte path string and 4 bytes of padding (16 + 16 + 32 + 4 = 68).
''' </summary>
<Tag("multiplayer_scenario_description", "mply", "????", "????", 1, 12)>
Public Class MULTIPLAYER_SCENARIO_DESCRIPTION_TAG
    Inherits HaloTag
    Public Const Extension As String = "multiplayer_scenario_description"
    Public Const FourCC As String = "mply"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = 12
    <TagField("multiplayer scenarios", 68, TagFieldAttribute.FieldType.Block)> Public multiplayer_scenarios As List(Of MULTIPLAYER_SCENARIOS_BLOCK)
    Public Class MULTIPLAYER_SCENARIOS_BLOCK
        <TagField("descriptive bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public descriptive_bitmap As New TAG_REFERENCE()
        <TagField("displayed map name", 16, TagFieldAttribute.FieldType.TagReference)> Public displayed_map_name As New TAG_REFERENCE()
        <TagField("scenario tag directory path", 32, TagFieldAttribute.FieldType.String)> Public scenario_tag_directory_path As String
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
End Class
