''' <summary>
''' 72-byte header: 8 bytes of padding and priority, twelve 4-byte floats (48), then 16 bytes of
''' padding.
''' </summary>
<Tag("sound_environment", "snde", "????", "????", 1, 72)> Public Class SOUND_ENVIRONMENT_TAG
    Inherits HaloTag

#Region " Structures "


#End Region

#Region " Enums "


#End Region

#Region " Constants "

    ''' <summary>
    ''' These constants repeat the values passed to the Tag attribute on this class, so a change to
    ''' one must be matched in the other.
    ''' </summary>
    Public Const Extension As String = "sound_environment"
    Public Const FourCC As String = "snde"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 1
    ''' <summary>
    ''' The field sizes below must keep adding up to this value: 4 + 2 + 2 + 48 + 16 = 72.
    ''' </summary>
    Public Const HeaderLength As Integer = 72

#End Region

#Region " Flags "


#End Region


#Region " Fields "
    ''' <summary>
    ''' The leading padding and the padding after priority leave 2 bytes for priority, since a VB
    ''' Short is 2 bytes, giving 4 + 2 + 2 = 8.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("priority", 1, TagFieldAttribute.FieldType.Short1)> Public priority As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("room intensity", 1, TagFieldAttribute.FieldType.Float1)> Public room_intensity As Single
    <TagField("room intensity hf", 1, TagFieldAttribute.FieldType.Float1)> Public room_intensity_hf As Single
    ''' <summary>
    ''' The ranges in these labels, such as 0 to 10, or .1 to 20 seconds, are label text only. This
    ''' class does not clamp the values.
    ''' </summary>
    <TagField("room rolloff (0 to 10)", 1, TagFieldAttribute.FieldType.Float1)> Public room_rolloff As Single
    ''' <summary>
    ''' Labels follow the form name (range):unit, so the text after the colon, here seconds, is part
    ''' of the label string.
    ''' </summary>
    <TagField("decay time (.1 to 20):seconds", 1, TagFieldAttribute.FieldType.Float1)> Public decay_time As Single
    <TagField("decay hf ratio (.1 to 2)", 1, TagFieldAttribute.FieldType.Float1)> Public decay_hf_ratio As Single
    <TagField("reflections intensity", 1, TagFieldAttribute.FieldType.Float1)> Public reflections_intensity As Single
    <TagField("reflections delay (0 to .3):seconds", 1, TagFieldAttribute.FieldType.Float1)> Public reflections_delay As Single
    <TagField("reverb intensity", 1, TagFieldAttribute.FieldType.Float1)> Public reverb_intensity As Single
    <TagField("reverb delay (0 to .1):seconds", 1, TagFieldAttribute.FieldType.Float1)> Public reverb_delay As Single
    <TagField("diffusion", 1, TagFieldAttribute.FieldType.Float1)> Public diffusion As Single
    <TagField("density", 1, TagFieldAttribute.FieldType.Float1)> Public density As Single
    ''' <summary>
    ''' The comma in "20,000" is label text only, and this field holds a single Single.
    ''' </summary>
    <TagField("hf reference(20 to 20,000):Hz", 1, TagFieldAttribute.FieldType.Float1)> Public hf_reference As Single
    ''' <summary>
    ''' This trailing padding brings the running total from 56 to 72 bytes.
    ''' </summary>
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
#End Region

#Region " Field Accessors "


#End Region

End Class
