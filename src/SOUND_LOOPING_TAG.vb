''' <summary>
''' Declares the 84-byte header of a sound_looping tag as TagField-attributed public fields on
''' HaloTag, with TRACKS_BLOCK and DETAIL_SOUNDS_BLOCK as the element types of its two lists. Both
''' element classes mostly hold tag references, gains and bound pairs. Their field sizes sum to the
''' 160 and 104 bytes stated on the list fields.
''' </summary>
<Tag("sound_looping", "lsnd", "????", "????", 3, 84)> Public Class SOUND_LOOPING_TAG
    Inherits HaloTag

#Region " Structures "

    ''' <summary>
    ''' 4×4 + 32 + 3×16 + 32 + 2×16 = 160 bytes per track.
    ''' </summary>
    Public Class TRACKS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("gain", 1, TagFieldAttribute.FieldType.Float1)> Public gain As Single
        <TagField("fade in duration:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public fade_in_duration As Single
        <TagField("fade out duration:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public fade_out_duration As Single
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("start", 16, TagFieldAttribute.FieldType.TagReference)> Public start As New TAG_REFERENCE
        ''' <summary>
        ''' Loop and End are VB keywords, so these members take a leading underscore while the
        ''' labels keep the plain words.
        ''' </summary>
        <TagField("loop^", 16, TagFieldAttribute.FieldType.TagReference)> Public _loop As New TAG_REFERENCE
        <TagField("end", 16, TagFieldAttribute.FieldType.TagReference)> Public _end As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("alternate loop", 16, TagFieldAttribute.FieldType.TagReference)> Public alternate_loop As New TAG_REFERENCE
        <TagField("alternate end", 16, TagFieldAttribute.FieldType.TagReference)> Public alternate_end As New TAG_REFERENCE
    End Class

    ''' <summary>
    ''' 16+8+4+4+48+8+8+8 = 104 bytes per detail sound.
    ''' </summary>
    Public Class DETAIL_SOUNDS_BLOCK
        <TagField("sound^", 16, TagFieldAttribute.FieldType.TagReference)> Public sound As New TAG_REFERENCE
        <TagField("random period bounds:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public random_period_bounds() As Single
        <TagField("gain", 1, TagFieldAttribute.FieldType.Float1)> Public gain As Single
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("", 48, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("yaw bounds:degrees", 2, TagFieldAttribute.FieldType.Float2)> Public yaw_bounds() As Single
        <TagField("pitch bounds:degrees", 2, TagFieldAttribute.FieldType.Float2)> Public pitch_bounds() As Single
        <TagField("distance bounds:world units", 2, TagFieldAttribute.FieldType.Float2)> Public distance_bounds() As Single
    End Class

#End Region

#Region " Enums "


#End Region

#Region " Constants "

    Public Const Extension As String = "sound_looping"
    Public Const FourCC As String = "lsnd"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 3
    ''' <summary>
    ''' 84 is 60 bytes of fields through continuous_damage_effect plus 12 for each of the two lists.
    ''' </summary>
    Public Const HeaderLength As Integer = 84

#End Region

#Region " Flags "


#End Region


#Region " Fields "
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    <TagField("detail sound period", 1, TagFieldAttribute.FieldType.Float1)> Public detail_sound_period As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' This is a second field labelled detail sound period, told apart in code only by the _1
    ''' suffix.
    ''' </summary>
    <TagField("detail sound period", 1, TagFieldAttribute.FieldType.Float1)> Public detail_sound_period_1 As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("continuous damage effect", 16, TagFieldAttribute.FieldType.TagReference)> Public continuous_damage_effect As New TAG_REFERENCE
    ''' <summary>
    ''' Text after # in a label is descriptive prose, not part of the field's name.
    ''' </summary>
    <TagField("tracks#tracks play in parallel and loop continuously for the duration of the looping sound.", 160, TagFieldAttribute.FieldType.Block)> Public tracks As List(Of TRACKS_BLOCK)
    <TagField("detail sounds#detail sounds play at random throughout the duration of the looping sound.", 104, TagFieldAttribute.FieldType.Block)> Public detail_sounds As List(Of DETAIL_SOUNDS_BLOCK)
#End Region

#Region " Field Accessors "


#End Region

End Class
