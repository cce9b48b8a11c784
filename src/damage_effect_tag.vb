''' <summary>
''' Lays out the damage effect tag as a HaloTag subclass: a single flat 672-byte record with no
''' nested block, typed and labelled by TagField attributes. Several labels repeat, so numeric
''' suffixes on the field names tell them apart: duration through duration_4, fade_function through
''' fade_function_3, and flags and flags_1. The named groups run from radius and type settings,
''' through duration and fade pairs, a sound reference, forward and outward triplets and damage
''' bounds, to 33 per-material Singles at the end. Every Single sits at an offset divisible by 4.
''' </summary>
<Tag("damage_effect", "jpt!", "????", "????", 6, 672)>
Public Class DAMAGE_EFFECT_TAG
    Inherits HaloTag

    Public Const Extension As String = "damage_effect"
    Public Const FourCC As String = "jpt!"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 6

    ''' <summary>
    ''' Worked sum: the declared fields add up to exactly 672, with no block entry. Changing any
    ''' count shifts every later offset and breaks this total.
    ''' </summary>
    Public Const HeaderLength As Integer = 672

    <TagField("radius:world units", 2, TagFieldAttribute.FieldType.Float2)> Public radius() As Single
    <TagField("cutoff scale:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public cutoff_scale As Single
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    <TagField(, 20, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
    <TagField("priority", 1, TagFieldAttribute.FieldType.Enum)> Public priority As Short
    <TagField(, 12, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' The five "duration:seconds" Singles start at offsets 52, 96, 116, 152 and 204 for duration
    ''' through duration_4. The labels alone cannot identify them.
    ''' </summary>
    <TagField("duration:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public duration As Single
    <TagField("fade function", 1, TagFieldAttribute.FieldType.Enum)> Public fade_function As Short
    ''' <summary>
    ''' Each 2-byte Enum is paired with either another Enum or 2 bytes of padding. Here
    ''' fade_function ends at 58, and this padding brings the offset to 60.
    ''' </summary>
    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte

    <TagField(, 8, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    <TagField("maximum intensity:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_intensity As Single
    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    ''' <summary>
    ''' The Float4 color is four Singles, 16 bytes, at offsets 76 to 92.
    ''' </summary>
    <TagField("color", 4, TagFieldAttribute.FieldType.Float4)> Public color() As Single
    <TagField("frequency:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public frequency As Single
    <TagField("duration:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public duration_1 As Single
    <TagField("fade function", 1, TagFieldAttribute.FieldType.Enum)> Public fade_function_1 As Short

    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte

    <TagField(, 8, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    <TagField("frequency:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public frequency_1 As Single
    <TagField("duration:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public duration_2 As Single
    <TagField("fade function", 1, TagFieldAttribute.FieldType.Enum)> Public fade_function_2 As Short

    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte

    ''' <summary>
    ''' padding_8 through padding_10 skip a 28-byte run from offset 124 to 152.
    ''' </summary>
    <TagField(, 8, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte

    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    <TagField(, 16, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte
    <TagField("duration:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public duration_3 As Single
    <TagField("fade function", 1, TagFieldAttribute.FieldType.Enum)> Public fade_function_3 As Short

    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte

    <TagField("rotation:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public rotation As Single
    <TagField("pushback:world units", 1, TagFieldAttribute.FieldType.Float1)> Public pushback As Single
    ''' <summary>
    ''' jitter is two Singles at offsets 168 to 176.
    ''' </summary>
    <TagField("jitter:world units", 2, TagFieldAttribute.FieldType.Float2)> Public jitter() As Single

    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_12() As Byte
    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_13() As Byte
    <TagField("angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public angle As Single
    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_14() As Byte
    <TagField(, 12, TagFieldAttribute.FieldType.Padding)> Public padding_15() As Byte
    <TagField("duration:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public duration_4 As Single
    <TagField("falloff function", 1, TagFieldAttribute.FieldType.Enum)> Public falloff_function As Short

    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding_16() As Byte
    <TagField("random translation:world units", 1, TagFieldAttribute.FieldType.Float1)> Public random_translation As Single
    <TagField("random rotation:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public random_rotation As Single
    <TagField(, 12, TagFieldAttribute.FieldType.Padding)> Public padding_17() As Byte
    <TagField("wobble function", 1, TagFieldAttribute.FieldType.Enum)> Public wobble_function As Short
    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding_18() As Byte
    <TagField("wobble function period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_function_period As Single
    <TagField("wobble weight", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_weight As Single
    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_19() As Byte

    <TagField(, 20, TagFieldAttribute.FieldType.Padding)> Public padding_20() As Byte
    <TagField(, 8, TagFieldAttribute.FieldType.Padding)> Public padding_21() As Byte
    ''' <summary>
    ''' sound_1 at offset 276 is the only tag reference in this tag. The 112 bytes of padding_22
    ''' follow it up to offset 404.
    ''' </summary>
    <TagField("sound", 16, TagFieldAttribute.FieldType.TagReference)> Public sound_1 As New TAG_REFERENCE
    <TagField(, 112, TagFieldAttribute.FieldType.Padding)> Public padding_22() As Byte
    ''' <summary>
    ''' The forward and outward groups each hold velocity, radius and exponent Singles followed by
    ''' 12 padding bytes, spanning 404 to 428 and 428 to 452.
    ''' </summary>
    <TagField("forward velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public forward_velocity As Single
    <TagField("forward radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public forward_radius As Single
    <TagField("forward exponent", 1, TagFieldAttribute.FieldType.Float1)> Public forward_exponent As Single
    <TagField(, 12, TagFieldAttribute.FieldType.Padding)> Public padding_23() As Byte
    <TagField("outward velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public outward_velocity As Single
    <TagField("outward radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public outward_radius As Single
    <TagField("outward exponent", 1, TagFieldAttribute.FieldType.Float1)> Public outward_exponent As Single
    <TagField(, 12, TagFieldAttribute.FieldType.Padding)> Public padding_24() As Byte

    <TagField("side effect", 1, TagFieldAttribute.FieldType.Enum)> Public side_effect As Short
    <TagField("category", 1, TagFieldAttribute.FieldType.Enum)> Public category As Short
    ''' <summary>
    ''' flags_1 is a second 4-byte DWordFlags at offset 456, separate from flags at offset 12.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Integer
    <TagField("AOE core radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public AOE_core_radius As Single
    <TagField("damage lower bound", 1, TagFieldAttribute.FieldType.Float1)> Public damage_lower_bound As Single
    ''' <summary>
    ''' damage_upper_bound is declared as a two-Single Float2 (8 bytes), while damage_lower_bound is
    ''' a single Single. The 672 total counts both as written.
    ''' </summary>
    <TagField("damage upper bound", 2, TagFieldAttribute.FieldType.Float2)> Public damage_upper_bound() As Single
    <TagField("vehicle passthrough penalty:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public vehicle_passthrough_penalty As Single

    <TagField("active camouflage damage:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public active_camouflage_damage As Single
    <TagField("stun:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public stun As Single
    <TagField("maximum stun:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_stun As Single
    <TagField("stun time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public stun_time As Single
    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_25() As Byte

    ''' <summary>
    ''' instantaneous_acceleration sits at offset 500. padding_26 and padding_27 then skip 8 bytes
    ''' to 512.
    ''' </summary>
    <TagField("instantaneous acceleration:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public instantaneous_acceleration As Single
    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_26() As Byte
    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_27() As Byte
    ''' <summary>
    ''' The material list is 33 Singles, from dirt at offset 512 to hunter_shield at 640, ending at
    ''' 644. Each [0,+inf] range is label text only. Adding or removing one material moves the total
    ''' by 4 bytes.
    ''' </summary>
    <TagField("dirt:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public dirt As Single
    <TagField("sand:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public sand As Single
    <TagField("stone:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public stone As Single
    <TagField("snow:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public snow As Single
    <TagField("wood:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public wood As Single
    ''' <summary>
    ''' metal, metal_1 and metal_2 are told apart only by their labels: hollow, thin and thick.
    ''' </summary>
    <TagField("metal (hollow):[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public metal As Single
    <TagField("metal (thin):[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public metal_1 As Single
    <TagField("metal (thick):[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public metal_2 As Single
    <TagField("rubber:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public rubber As Single
    <TagField("glass:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public glass As Single
    <TagField("force field:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public force_field As Single
    <TagField("grunt:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public grunt As Single
    <TagField("hunter armor:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public hunter_armor As Single
    <TagField("hunter skin:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public hunter_skin As Single
    <TagField("elite:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public elite As Single
    <TagField("jackal:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public jackal As Single
    <TagField("jackal energy shield:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public jackal_energy_shield As Single
    <TagField("engineer:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public engineer As Single
    <TagField("engineer force field:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public engineer_force_field As Single
    <TagField("flood combat form:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public flood_combat_form As Single
    <TagField("flood carrier form:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public flood_carrier_form As Single
    <TagField("cyborg:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public cyborg As Single
    <TagField("cyborg energy shield:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public cyborg_energy_shield As Single
    <TagField("armored human:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public armored_human As Single
    <TagField("human:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public human As Single
    <TagField("sentinel:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public sentinel As Single
    <TagField("monitor:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public monitor As Single
    <TagField("plastic:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public plastic As Single
    <TagField("water:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public water As Single
    <TagField("leaves:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public leaves As Single
    <TagField("elite energy shield:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public elite_energy_shield As Single
    <TagField("ice:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public ice As Single
    <TagField("hunter shield:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public hunter_shield As Single

    ''' <summary>
    ''' The final 28 bytes run from offset 644 to 672, closing the record at HeaderLength.
    ''' </summary>
    <TagField(, 28, TagFieldAttribute.FieldType.Padding)> Public padding_28() As Byte

End Class
