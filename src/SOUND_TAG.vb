''' <summary>
''' Declares the 164-byte header of a sound tag as TagField-attributed public fields on HaloTag,
''' with lists nested two deep. The header's pitch_ranges list holds PITCH_RANGES_BLOCK elements,
''' and each of those holds a permutations list of PERMUTATIONS_BLOCK elements. Besides its name,
''' gain and compression settings, each permutation carries three DATA_CONTAINER fields for sample,
''' mouth and subtitle data. Field sizes sum to HeaderLength and to the element sizes on the list
''' fields, so any change to a nested class must be matched in its parent's attribute.
''' </summary>
<Tag("sound", "snd!", "????", "????", 4, 164)> Public Class SOUND_TAG
    Inherits HaloTag

#Region " Structures "

    ''' <summary>
    ''' 32+4+8+2+2+12 bytes, plus 12 for the permutations list, give the 72 bytes stated on
    ''' pitch_ranges.
    ''' </summary>
    Public Class PITCH_RANGES_BLOCK
        <TagField("name", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("natural pitch", 1, TagFieldAttribute.FieldType.Float1)> Public natural_pitch As Single
        <TagField("bend bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bend_bounds() As Single
        <TagField("actual permutation count", 1, TagFieldAttribute.FieldType.Short1)> Public actual_permutation_count As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        ''' <summary>
        ''' Each permutation is 124 bytes: 64 for the name through unknown_1, and 60 for the three
        ''' data containers that follow.
        ''' </summary>
        <TagField("permutations#permutations represent equivalent variations of this sound.", 124, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)
        ''' <summary>
        ''' Because this class is nested inside PITCH_RANGES_BLOCK, outside code names it as
        ''' PITCH_RANGES_BLOCK.PERMUTATIONS_BLOCK.
        ''' </summary>
        Public Class PERMUTATIONS_BLOCK
            <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
            <TagField("skip fraction", 1, TagFieldAttribute.FieldType.Float1)> Public skip_fraction As Single
            <TagField("gain", 1, TagFieldAttribute.FieldType.Float1)> Public gain As Single
            <TagField("compression", 1, TagFieldAttribute.FieldType.Enum)> Public compression As Short
            <TagField("next permutation index", 1, TagFieldAttribute.FieldType.Short1)> Public next_permutation_index As Short
            <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            ''' <summary>
            ''' Both SelfReference fields have empty labels and are 4-byte Integers, with 4 padding
            ''' bytes between them.
            ''' </summary>
            <TagField("", 1, TagFieldAttribute.FieldType.SelfReference)> Public unknown As Integer
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            <TagField("", 1, TagFieldAttribute.FieldType.SelfReference)> Public unknown_1 As Integer
            ''' <summary>
            ''' samples uses the SoundDataBlock field type and the next two fields use Prestructure.
            ''' All three are DATA_CONTAINER objects created with New.
            ''' </summary>
            <TagField("samples#sampled sound data", 1, TagFieldAttribute.FieldType.SoundDataBlock)> Public samples As New DATA_CONTAINER
            <TagField("mouth data", 1, TagFieldAttribute.FieldType.Prestructure)> Public mouth_data As New DATA_CONTAINER
            <TagField("subtitle data", 1, TagFieldAttribute.FieldType.Prestructure)> Public subtitle_data As New DATA_CONTAINER
        End Class
    End Class

#End Region

#Region " Enums "


#End Region

#Region " Constants "

    Public Const Extension As String = "sound"
    Public Const FourCC As String = "snd!"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 4
    ''' <summary>
    ''' 164 is 152 bytes of fields through padding_4 plus 12 for pitch_ranges.
    ''' </summary>
    Public Const HeaderLength As Integer = 164

#End Region

#Region " Flags "


#End Region


#Region " Fields "
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    ''' <summary>
    ''' Class is a VB keyword, so the member is named _class.
    ''' </summary>
    <TagField("class", 1, TagFieldAttribute.FieldType.Enum)> Public _class As Short
    <TagField("sample rate", 1, TagFieldAttribute.FieldType.Enum)> Public sample_rate As Short
    <TagField("minimum distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_distance As Single
    <TagField("maximum distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_distance As Single
    <TagField("skip fraction", 1, TagFieldAttribute.FieldType.Float1)> Public skip_fraction As Single
    <TagField("random pitch bounds", 2, TagFieldAttribute.FieldType.Float2)> Public random_pitch_bounds() As Single
    <TagField("inner cone angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public inner_cone_angle As Single
    <TagField("outer cone angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public outer_cone_angle As Single
    <TagField("outer cone gain", 1, TagFieldAttribute.FieldType.Float1)> Public outer_cone_gain As Single
    <TagField("gain modifier", 1, TagFieldAttribute.FieldType.Float1)> Public gain_modifier As Single
    <TagField("maximum bend per second", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_bend_per_second As Single
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' The labels gain modifier, skip fraction modifier and pitch modifier repeat, and the VB names
    ''' differ only by _1 and _2 suffixes. Match these fields by position, not by label.
    ''' </summary>
    <TagField("skip fraction modifier", 1, TagFieldAttribute.FieldType.Float1)> Public skip_fraction_modifier As Single
    <TagField("gain modifier", 1, TagFieldAttribute.FieldType.Float1)> Public gain_modifier_1 As Single
    <TagField("pitch modifier", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_modifier As Single
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("skip fraction modifier", 1, TagFieldAttribute.FieldType.Float1)> Public skip_fraction_modifier_1 As Single
    <TagField("gain modifier", 1, TagFieldAttribute.FieldType.Float1)> Public gain_modifier_2 As Single
    <TagField("pitch modifier", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_modifier_1 As Single
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("encoding", 1, TagFieldAttribute.FieldType.Enum)> Public encoding As Short
    <TagField("compression", 1, TagFieldAttribute.FieldType.Enum)> Public compression As Short
    <TagField("promotion sound", 16, TagFieldAttribute.FieldType.TagReference)> Public promotion_sound As New TAG_REFERENCE
    ''' <summary>
    ''' This Short is followed by 2 and then 20 padding bytes, which places pitch_ranges at offset
    ''' 152.
    ''' </summary>
    <TagField("promotion count", 1, TagFieldAttribute.FieldType.Short1)> Public promotion_count As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    <TagField("pitch ranges#pitch ranges allow multiple samples to represent the same sound at different pitches", 72, TagFieldAttribute.FieldType.Block)> Public pitch_ranges As List(Of PITCH_RANGES_BLOCK)
#End Region

#Region " Field Accessors "


#End Region

End Class
