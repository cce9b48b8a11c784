''' <summary>
''' Declares the fixed byte layout of an actor_variant tag as a HaloTag subclass, with one public
''' field per TagField attribute. Each attribute gives a label, a count and a field type. The count
''' is the element count for Float, Short, Enum and flag fields, and the byte length for references,
''' padding and blocks. Counting the sizes in declaration order gives exactly 568 bytes, the
''' HeaderLength, and the change_colors block reference takes the last 12. The nested
''' CHANGE_COLORS_BLOCK describes the 32-byte elements of that block. The Tag attribute arguments
''' repeat the six constants below, so the two must change together.
''' </summary>
<Tag("actor_variant", "actv", "????", "????", 1, 568)> Public Class ACTOR_VARIANT_TAG
    Inherits HaloTag

    ''' <summary>
    ''' Extension and the three FourCC constants mirror the first four Tag attribute arguments. Both
    ''' parent codes hold the same "????" value that each tag class here uses.
    ''' </summary>
    Public Const Extension As String = "actor_variant"
    Public Const FourCC As String = "actv"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    ''' <summary>
    ''' Version and HeaderLength mirror the last two attribute arguments. The field sizes below sum
    ''' to 568, so adding, removing or resizing any field means updating this constant and the
    ''' attribute to the new total.
    ''' </summary>
    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = 568

    ''' <summary>
    ''' DWordFlags with count 1 takes 4 bytes, held in an Integer. The class does not say what any
    ''' bit means.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    ''' <summary>
    ''' Each TagReference is declared as 16 bytes. It starts as a fresh TAG_REFERENCE, so a new tag
    ''' never begins with Nothing here; unit, major variant, weapon and equipment work the same way.
    ''' </summary>
    <TagField("actor definition", 16, TagFieldAttribute.FieldType.TagReference)> Public actor_definition As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("unit", 16, TagFieldAttribute.FieldType.TagReference)> Public unit As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("major variant", 16, TagFieldAttribute.FieldType.TagReference)> Public major_variant As TAG_REFERENCE = New TAG_REFERENCE
    ''' <summary>
    ''' Padding counts are bytes. These 24 take the running offset from 52 to 76.
    ''' </summary>
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' Enum fields are 2-byte Shorts. The 2 padding bytes after this one bring the offset from 78
    ''' to 80, which keeps the following Singles on multiples of four.
    ''' </summary>
    <TagField("movement type", 1, TagFieldAttribute.FieldType.Enum)> Public movement_type As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' Labels follow a name:unit or name:[min,max] pattern, so the text after the colon records a
    ''' unit or an expected range. Nothing in this class enforces that range.
    ''' </summary>
    <TagField("initial crouch chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public initial_crouch_chance As Single
    ''' <summary>
    ''' Float2 fields are two-Single arrays of 8 bytes. The declaration allocates nothing, so the
    ''' array is Nothing until it is filled.
    ''' </summary>
    <TagField("crouch time:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public crouch_time() As Single
    <TagField("run time:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public run_time() As Single
    <TagField("weapon", 16, TagFieldAttribute.FieldType.TagReference)> Public weapon As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("maximum firing distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_firing_distance As Single
    <TagField("rate of fire", 1, TagFieldAttribute.FieldType.Float1)> Public rate_of_fire As Single
    <TagField("projectile error:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public projectile_error As Single
    <TagField("first burst delay time:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public first_burst_delay_time() As Single
    <TagField("new-target firing pattern time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public _new As Single
    <TagField("surprise delay time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public surprise_delay_time As Single
    <TagField("surprise fire-wildly time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public surprise_fire As Single
    <TagField("death fire-wildly chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public death_fire As Single
    <TagField("death fire-wildly time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public death_fire_1 As Single
    <TagField("desired combat range:world units", 2, TagFieldAttribute.FieldType.Float2)> Public desired_combat_range() As Single
    ''' <summary>
    ''' Float3 fields are three Singles, 12 bytes each. The two gun offsets move the offset from 164
    ''' to 188.
    ''' </summary>
    <TagField("custom stand gun offset", 3, TagFieldAttribute.FieldType.Float3)> Public custom_stand_gun_offset() As Single
    <TagField("custom crouch gun offset", 3, TagFieldAttribute.FieldType.Float3)> Public custom_crouch_gun_offset() As Single
    <TagField("target tracking:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public target_tracking As Single
    <TagField("target leading:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public target_leading As Single
    <TagField("weapon damage modifier", 1, TagFieldAttribute.FieldType.Float1)> Public weapon_damage_modifier As Single
    <TagField("damage per second", 1, TagFieldAttribute.FieldType.Float1)> Public damage_per_second As Single
    <TagField("burst origin radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public burst_origin_radius As Single
    <TagField("burst origin angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public burst_origin_angle As Single
    <TagField("burst return length:world units", 2, TagFieldAttribute.FieldType.Float2)> Public burst_return_length() As Single
    <TagField("burst return angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public burst_return_angle As Single
    <TagField("burst duration:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public burst_duration() As Single
    <TagField("burst separation:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public burst_separation() As Single
    <TagField("burst angular velocity:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public burst_angular_velocity As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("special damage modifier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public special_damage_modifier As Single
    <TagField("special projectile error:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public special_projectile_error As Single
    <TagField("new-target burst duration", 1, TagFieldAttribute.FieldType.Float1)> Public _new_1 As Single
    <TagField("new-target burst separation", 1, TagFieldAttribute.FieldType.Float1)> Public _new_2 As Single
    <TagField("new-target rate of fire", 1, TagFieldAttribute.FieldType.Float1)> Public _new_3 As Single
    <TagField("new-target projectile error", 1, TagFieldAttribute.FieldType.Float1)> Public _new_4 As Single
    ''' <summary>
    ''' Each of the new-target, moving and berserk groups is four Singles (16 bytes) followed by 8
    ''' padding bytes. The groups end at offsets 280, 304 and 328.
    ''' </summary>
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    <TagField("moving burst duration", 1, TagFieldAttribute.FieldType.Float1)> Public moving_burst_duration As Single
    <TagField("moving burst separation", 1, TagFieldAttribute.FieldType.Float1)> Public moving_burst_separation As Single
    <TagField("moving rate of fire", 1, TagFieldAttribute.FieldType.Float1)> Public moving_rate_of_fire As Single
    <TagField("moving projectile error", 1, TagFieldAttribute.FieldType.Float1)> Public moving_projectile_error As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    <TagField("berserk burst duration", 1, TagFieldAttribute.FieldType.Float1)> Public berserk_burst_duration As Single
    <TagField("berserk burst separation", 1, TagFieldAttribute.FieldType.Float1)> Public berserk_burst_separation As Single
    <TagField("berserk rate of fire", 1, TagFieldAttribute.FieldType.Float1)> Public berserk_rate_of_fire As Single
    <TagField("berserk projectile error", 1, TagFieldAttribute.FieldType.Float1)> Public berserk_projectile_error As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    <TagField("super-ballistic range", 1, TagFieldAttribute.FieldType.Float1)> Public super As Single
    <TagField("bombardment range", 1, TagFieldAttribute.FieldType.Float1)> Public bombardment_range As Single
    <TagField("modified vision range", 1, TagFieldAttribute.FieldType.Float1)> Public modified_vision_range As Single
    ''' <summary>
    ''' Two Enum Shorts make 4 bytes, from 340 to 344, so the next Single needs no padding.
    ''' </summary>
    <TagField("special-fire mode", 1, TagFieldAttribute.FieldType.Enum)> Public special_1 As Short
    <TagField("special-fire situation", 1, TagFieldAttribute.FieldType.Enum)> Public special_2 As Short
    <TagField("special-fire chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public special_3 As Single
    <TagField("special-fire delay:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public special_4 As Single
    <TagField("melee range:world units", 1, TagFieldAttribute.FieldType.Float1)> Public melee_range As Single
    <TagField("melee abort range:world units", 1, TagFieldAttribute.FieldType.Float1)> Public melee_abort_range As Single
    <TagField("berserk firing ranges:world units", 2, TagFieldAttribute.FieldType.Float2)> Public berserk_firing_ranges() As Single
    <TagField("berserk melee range:world units", 1, TagFieldAttribute.FieldType.Float1)> Public berserk_melee_range As Single
    <TagField("berserk melee abort range:world units", 1, TagFieldAttribute.FieldType.Float1)> Public berserk_melee_abort_range As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    ''' <summary>
    ''' Three Enum Shorts plus one Short1 fill 8 bytes, from 384 to 392, so the enemy radius Single
    ''' stays aligned with no padding.
    ''' </summary>
    <TagField("grenade type", 1, TagFieldAttribute.FieldType.Enum)> Public grenade_type As Short
    <TagField("trajectory type", 1, TagFieldAttribute.FieldType.Enum)> Public trajectory_type As Short
    <TagField("grenade stimulus", 1, TagFieldAttribute.FieldType.Enum)> Public grenade_stimulus As Short
    <TagField("minimum enemy count", 1, TagFieldAttribute.FieldType.Short1)> Public minimum_enemy_count As Short
    <TagField("enemy radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public enemy_radius As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    <TagField("grenade velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public grenade_velocity As Single
    <TagField("grenade ranges:world units", 2, TagFieldAttribute.FieldType.Float2)> Public grenade_ranges() As Single
    <TagField("collateral damage radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public collateral_damage_radius As Single
    <TagField("grenade chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public grenade_chance As Single
    <TagField("grenade check time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public grenade_check_time As Single
    <TagField("encounter grenade timeout:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public encounter_grenade_timeout As Single
    ''' <summary>
    ''' These 20 bytes take the offset from 428 to 448, where the equipment reference begins.
    ''' </summary>
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    <TagField("equipment", 16, TagFieldAttribute.FieldType.TagReference)> Public equipment As TAG_REFERENCE = New TAG_REFERENCE
    ''' <summary>
    ''' Short2 fields are two-Short arrays of 4 bytes. Like the float arrays, they are Nothing until
    ''' assigned.
    ''' </summary>
    <TagField("grenade count", 2, TagFieldAttribute.FieldType.Short2)> Public grenade_count() As Short
    <TagField("dont drop grenades chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public dont_drop_grenades_chance As Single
    <TagField("drop weapon loaded", 2, TagFieldAttribute.FieldType.Float2)> Public drop_weapon_loaded() As Single
    <TagField("drop weapon ammo", 2, TagFieldAttribute.FieldType.Short2)> Public drop_weapon_ammo() As Short
    ''' <summary>
    ''' This padding run and the next are 12 and 16 bytes. Together they take the offset from 484 to
    ''' 512.
    ''' </summary>
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte
    <TagField("body vitality", 1, TagFieldAttribute.FieldType.Float1)> Public body_vitality As Single
    <TagField("shield vitality", 1, TagFieldAttribute.FieldType.Float1)> Public shield_vitality As Single
    <TagField("shield sapping radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public shield_sapping_radius As Single
    ''' <summary>
    ''' A Short1 is one 2-byte Short. It is followed by 2, 16 and 12 padding bytes, which bring the
    ''' offset from 524 to 556.
    ''' </summary>
    <TagField("forced shader permutation", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permutation As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_12() As Byte
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_13() As Byte
    ''' <summary>
    ''' The List is not allocated here. In the header this block takes 12 bytes, from 556 to 568.
    ''' The count 32 is not that size but the byte size of one CHANGE_COLORS_BLOCK element.
    ''' </summary>
    <TagField("change colors", 32, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)

    ''' <summary>
    ''' One element is two Float3 bounds of 12 bytes each plus 8 padding bytes, which gives 32 and
    ''' matches the count declared on change_colors.
    ''' </summary>
    Public Class CHANGE_COLORS_BLOCK
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound() As Single
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound() As Single
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte

    End Class

End Class
