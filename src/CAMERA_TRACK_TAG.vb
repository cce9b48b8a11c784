''' <summary>
''' Declares the 48-byte camera_track layout: a 4-byte flags word, a 12-byte control_points block
''' reference and 32 padding bytes. Each CONTROL_POINTS_BLOCK element is 60 bytes, made of a Float3
''' position, a Float4 orientation and 32 padding bytes.
''' </summary>
<Tag("camera_track", "trak", "????", "????", 2, 48)> Public Class CAMERA_TRACK_TAG
    Inherits HaloTag

    Public Const Extension As String = "camera_track"
    Public Const FourCC As String = "trak"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 2
    Public Const HeaderLength As Integer = 48

    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    <TagField("control points", 60, TagFieldAttribute.FieldType.Block)> Public control_points As List(Of CONTROL_POINTS_BLOCK)
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte

    Public Class CONTROL_POINTS_BLOCK
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)> Public position() As Single
        <TagField("orientation", 4, TagFieldAttribute.FieldType.Float4)> Public orientation() As Single
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte

    End Class

End Class
