''' <summary>
''' The fields add up to exactly 512 bytes. There are 292 bytes before side_effect, the material
''' Singles end at 484, and 28 bytes of trailing padding follow.
''' </summary>
<Tag("continuous_damage_effect", "cdmg", "????", "????", 1, 512)> Public Class CONTINUOUS_DAMAGE_EFFECT_TAG
    Inherits HaloTag

    ''' <summary>
    ''' These four strings repeat the first four arguments of the Tag attribute on the class, so
    ''' changing one here without changing the attribute leaves the two descriptions of the tag out
    ''' of step.
    ''' </summary>
    Public Const Extension As String = "continuous_damage_effect"
    Public Const FourCC As String = "cdmg"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    ''' <summary>
    ''' Version and HeaderLength repeat the last two Tag arguments, and HeaderLength must equal the
    ''' sum of every field's bytes below (512), so any field added, removed or resized must be
    ''' balanced elsewhere.
    ''' </summary>
    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = 512

    ''' <summary>
    ''' Float2 takes two Singles, eight bytes.
    ''' </summary>
    <TagField("radius:world units", 2, TagFieldAttribute.FieldType.Float2)> Public radius() As Single
    ''' <summary>
    ''' For Float fields the TagField count is a number of Singles, while for Padding it is a number
    ''' of bytes; cutoff_scale therefore sits at offset 8, right after radius's two Singles.
    ''' </summary>
    <TagField("cutoff scale:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public cutoff_scale As Single
    ''' <summary>
    ''' Covers offsets 12 to 36, which places low_frequency at 36 and high_frequency at 40.
    ''' </summary>
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("low frequency:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public low_frequency As Single
    <TagField("high frequency:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public high_frequency As Single
    ''' <summary>
    ''' These 24 bytes run from 44 to 68.
    ''' </summary>
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' random_translation lands at 68 and random_rotation at 72, and padding_2 then fills 76 to 88
    ''' so wobble_function starts at 88.
    ''' </summary>
    <TagField("random translation:world units", 1, TagFieldAttribute.FieldType.Float1)> Public random_translation As Single
    <TagField("random rotation:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public random_rotation As Single
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    ''' <summary>
    ''' This Short and the 2 padding bytes after it take 4 bytes, ending at offset 92.
    ''' </summary>
    <TagField("wobble function", 1, TagFieldAttribute.FieldType.Enum)> Public wobble_function As Short
    ''' <summary>
    ''' Without these two bytes wobble_function_period would start at 90 instead of 92, and every
    ''' later offset would shift by two.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    ''' <summary>
    ''' wobble_function_period is at 92 and wobble_weight at 96; padding_4 then begins at 100.
    ''' </summary>
    <TagField("wobble function period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_function_period As Single
    <TagField("wobble weight", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_weight As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    ''' <summary>
    ''' These padding runs add up to 192 bytes (4 + 20 + 8 + 160), and resizing any one moves
    ''' side_effect from offset 292.
    ''' </summary>
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    <TagField("", 160, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    ''' <summary>
    ''' side_effect and category take two bytes each, so flags begins at offset 296.
    ''' </summary>
    <TagField("side effect", 1, TagFieldAttribute.FieldType.Enum)> Public side_effect As Short
    ''' <summary>
    ''' Both enums are read as 16-bit Shorts, so category sits at 294.
    ''' </summary>
    <TagField("category", 1, TagFieldAttribute.FieldType.Enum)> Public category As Short
    ''' <summary>
    ''' DWordFlags is held in an Integer, one 32-bit value covering offsets 296 to 300, with each
    ''' bit read as a separate flag.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    ''' <summary>
    ''' Fills 300 to 304, so damage_lower_bound begins on offset 304.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    ''' <summary>
    ''' damage_lower_bound is one Single and damage_upper_bound is two, 12 bytes together from
    ''' offset 304.
    ''' </summary>
    <TagField("damage lower bound", 1, TagFieldAttribute.FieldType.Float1)> Public damage_lower_bound As Single
    ''' <summary>
    ''' Because its count is 2, this field is an array and runs from 308 to 316, while
    ''' damage_lower_bound is a single scalar.
    ''' </summary>
    <TagField("damage upper bound", 2, TagFieldAttribute.FieldType.Float2)> Public damage_upper_bound() As Single
    ''' <summary>
    ''' vehicle_passthrough_penalty is at 316, and padding_9 then covers 320 to 324.
    ''' </summary>
    <TagField("vehicle passthrough penalty:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public vehicle_passthrough_penalty As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    ''' <summary>
    ''' stun, maximum_stun and stun_time occupy 324, 328 and 332 in that order, each labelled with
    ''' its own range or unit.
    ''' </summary>
    <TagField("stun:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public stun As Single
    <TagField("maximum stun:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_stun As Single
    <TagField("stun time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public stun_time As Single
    ''' <summary>
    ''' padding_10 covers 336 to 340, so instantaneous_acceleration sits at 340.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte
    <TagField("instantaneous acceleration:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public instantaneous_acceleration As Single
    ''' <summary>
    ''' padding_11 and padding_12 are two separate four-byte runs from 344 to 352; they must stay
    ''' together at eight bytes so that dirt keeps offset 352.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_12() As Byte
    ''' <summary>
    ''' From dirt to hunter_shield there are 33 Singles, 132 bytes running from offset 352 to 484,
    ''' and each label gives the range [0,+inf].
    ''' </summary>
    <TagField("dirt:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public dirt As Single
    ''' <summary>
    ''' Each material value is 4 bytes after the previous one, so its offset is 352 plus four times
    ''' its position: sand at index 1 is 356.
    ''' </summary>
    <TagField("sand:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public sand As Single
    <TagField("stone:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public stone As Single
    <TagField("snow:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public snow As Single
    <TagField("wood:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public wood As Single
    ''' <summary>
    ''' metal, metal_1 and metal_2 are told apart only by their labels (hollow, thin, thick) and
    ''' their offsets 372, 376 and 380.
    ''' </summary>
    <TagField("metal (hollow):[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public metal As Single
    <TagField("metal (thin):[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public metal_1 As Single
    <TagField("metal (thick):[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public metal_2 As Single
    <TagField("rubber:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public rubber As Single
    <TagField("glass:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public glass As Single
    <TagField("force field:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public force_field As Single
    ''' <summary>
    ''' grunt is index 11, at 352 + 44 = 396.
    ''' </summary>
    <TagField("grunt:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public grunt As Single
    <TagField("hunter armor:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public hunter_armor As Single
    <TagField("hunter skin:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public hunter_skin As Single
    ''' <summary>
    ''' elite is index 14, so it sits at 408.
    ''' </summary>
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
    ''' <summary>
    ''' human is index 24, at 448.
    ''' </summary>
    <TagField("human:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public human As Single
    <TagField("sentinel:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public sentinel As Single
    <TagField("monitor:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public monitor As Single
    <TagField("plastic:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public plastic As Single
    ''' <summary>
    ''' water is index 28, at 464.
    ''' </summary>
    <TagField("water:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public water As Single
    <TagField("leaves:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public leaves As Single
    <TagField("elite energy shield:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public elite_energy_shield As Single
    ''' <summary>
    ''' ice is index 31 at 476, and hunter_shield follows it at 480, ending at 484.
    ''' </summary>
    <TagField("ice:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public ice As Single
    <TagField("hunter shield:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public hunter_shield As Single
    ''' <summary>
    ''' The trailing 28 bytes bring the total from 484 to 512, the declared header length.
    ''' </summary>
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_13() As Byte

End Class
