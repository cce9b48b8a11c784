''' <summary>
''' Declares the byte layout of the "matg" globals tag as a tree of nested classes, with no logic of
''' its own. Each field's TagField attribute gives a display name, a size or element count, and a
''' field kind. The top level is 248 bytes of padding followed by fifteen block lists, each typed by
''' its own nested element class; several elements nest further lists. Each block's size argument
''' equals the bytes of its element's fields when a nested block field counts as 12 bytes. For
''' example, grenades is two 2-byte shorts plus four 16-byte references, which is 68.
''' </summary>
<Tag("globals", "matg", "????", "????", 3, 428)>
 Public Class GLOBALS_TAG : Inherits HaloTag
    ''' <summary>
    ''' These six constants repeat the arguments of the Tag attribute on this class, value for value
    ''' and in the same order. Change them together so the two descriptions of the tag never
    ''' disagree.
    ''' </summary>
    Public Const Extension As String = "globals"
    Public Const FourCC As String = "matg"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 3
    ''' <summary>
    ''' Worked out: 248 bytes of leading padding plus fifteen block fields at 12 bytes each (180)
    ''' gives 428. Adding, removing or resizing a top-level field must keep this constant, the
    ''' attribute argument and the sum in step.
    ''' </summary>
    Public Const HeaderLength As Integer = 428

    ''' <summary>
    ''' The array is declared without a length, so the 248 in the attribute is the only record of
    ''' its size. The field stays Nothing until something assigns it, like every padding array here.
    ''' </summary>
    <TagField("", 248, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte ' padding

    ''' <summary>
    ''' Element size 16 is exactly one 16-byte TAG_REFERENCE. The List itself is not created with
    ''' New, unlike the reference fields inside elements, so it is Nothing until assigned. Code that
    ''' walks a freshly built GLOBALS_TAG must check each block list for Nothing.
    ''' </summary>
    <TagField("sounds", 16, TagFieldAttribute.FieldType.Block)> Public sounds As List(Of SOUNDS_BLOCK)
    ''' <summary>
    ''' This element class shares its name with the sounds element nested inside
    ''' MULTIPLAYER_INFORMATION_BLOCK. Being nested in different classes, they are separate types,
    ''' and a bare SOUNDS_BLOCK resolves to whichever is in scope.
    ''' </summary>
    Public Class SOUNDS_BLOCK
        ''' <summary>
        ''' Created with New, so each element always carries a reference object even before any data
        ''' is placed in it.
        ''' </summary>
        <TagField("sound", 16, TagFieldAttribute.FieldType.TagReference)> Public sound As New TAG_REFERENCE
    End Class

    <TagField("camera", 16, TagFieldAttribute.FieldType.Block)> Public camera As List(Of CAMERA_BLOCK)
    Public Class CAMERA_BLOCK
        ''' <summary>
        ''' The trailing comment names the kind of tag referred to. Only the attribute is part of
        ''' the declared layout, so such comments carry no weight in the field definition.
        ''' </summary>
        <TagField("default unit camera track", 16, TagFieldAttribute.FieldType.TagReference)> Public default_unit_camera_track As New TAG_REFERENCE ' camera_track_definition
    End Class

    ''' <summary>
    ''' The 128 adds up as follows: three floats (12), 52 bytes of padding (64), six floats (88), 20
    ''' bytes of padding (108), two shorts (112), one float (116), and the nested look_function
    ''' block field (12), giving 128.
    ''' </summary>
    <TagField("player control", 128, TagFieldAttribute.FieldType.Block)> Public player_control As List(Of PLAYER_CONTROL_BLOCK)
    Public Class PLAYER_CONTROL_BLOCK
        <TagField("magnetism friction", 1, TagFieldAttribute.FieldType.Float1)> Public magnetism_friction As Single ' "factor applied to physical movement when target is within screen area, simulating magnetic pull on aiming
        <TagField("magnetism adhesion", 1, TagFieldAttribute.FieldType.Float1)> Public magnetism_adhesion As Single ' "acceleration pulling view toward the sticky target, when the target is being tracked
        <TagField("inconsequential target scale", 1, TagFieldAttribute.FieldType.Float1)> Public inconsequential_target_scale As Single ' "scales the size (narrowing) of the target area simulating distance, only used when tracking a target (not dicer target)


        ''' <summary>
        ''' Only the field name must be unique within the class, which is why paddings are named
        ''' padding, padding_1 and so on. The trailing comment's numbering does not match the field
        ''' names and plays no part.
        ''' </summary>
        <TagField("", 52, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte ' padding2

        ''' <summary>
        ''' In the attribute name, the text after the colon is the unit, here seconds. The VB field
        ''' name drops it, so the attribute string is the only place the unit is recorded.
        ''' </summary>
        <TagField("look acceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public look_acceleration_time As Single ' "when using mouse aiming, controls the time-to-full-speed for all mouse axes
        <TagField("look acceleration scale", 1, TagFieldAttribute.FieldType.Float1)> Public look_acceleration_scale As Single ' "determines how fast the player can stop moving his mouse and have the camera stop moving
        ''' <summary>
        ''' The range "[0,1]" lives only in the display name. A Single accepts any value, and
        ''' nothing in this class clamps it.
        ''' </summary>
        <TagField("look peg threshold [0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public look_peg_threshold As Single ' "when not under player control (either using a mouse or joystick) the look keys will pick up acceleration such that they will reach their max value after this duration
        <TagField("look default pitch rate:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public look_default_pitch_rate As Single ' "when not under player control (either using a mouse or joystick) the look keys reach this rate
        <TagField("look default yaw rate:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public look_default_yaw_rate As Single ' "cveh does a spring damped pull with the pull strength also dependant on the vehicle climb
        <TagField("look autolevelling scale", 1, TagFieldAttribute.FieldType.Float1)> Public look_autolevelling_scale As Single


        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte ' padding3

        ''' <summary>
        ''' The two Short1 fields take 2 bytes each, at offsets 108 and 110. They fill out 4 bytes,
        ''' so the following float starts at 112, a multiple of four, and the nested block starts at
        ''' 116.
        ''' </summary>
        <TagField("minimum weapon swap ticks", 1, TagFieldAttribute.FieldType.Short1)> Public minimum_weapon_swap_ticks As Short
        <TagField("minimum autolevelling ticks", 1, TagFieldAttribute.FieldType.Short1)> Public minimum_autolevelling_ticks As Short


        <TagField("minimum angle for vehicle flipping", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_angle_for_vehicle_flipping As Single

        ''' <summary>
        ''' Each look function element is one 4-byte float, hence size 4. The list field itself
        ''' occupies the last 12 bytes of the player control element, offsets 116 through 127.
        ''' </summary>
        <TagField("look function", 4, TagFieldAttribute.FieldType.Block)> Public look_function As List(Of LOOK_FUNCTION_BLOCK)
        Public Class LOOK_FUNCTION_BLOCK
            <TagField("scale", 1, TagFieldAttribute.FieldType.Float1)> Public scale As Single
        End Class
    End Class

    ''' <summary>
    ''' The settings here come in groups of four floats ordered easy, normal, hard, imposs., so each
    ''' group is 16 bytes. Totals: nine groups (144), 16 bytes of padding (160), twelve groups
    ''' (352), 16 bytes of padding (368), two groups (400), 48 bytes of padding (448), three groups
    ''' (496), 64 bytes of padding (560), and 84 bytes of padding, giving 644.
    ''' </summary>
    <TagField("difficulty", 644, TagFieldAttribute.FieldType.Block)> Public difficulty As List(Of DIFFICULTY_BLOCK)
    Public Class DIFFICULTY_BLOCK
        <TagField("easy enemy damage", 1, TagFieldAttribute.FieldType.Float1)> Public easy_enemy_damage As Single
        <TagField("normal enemy damage", 1, TagFieldAttribute.FieldType.Float1)> Public normal_enemy_damage As Single
        <TagField("hard enemy damage", 1, TagFieldAttribute.FieldType.Float1)> Public hard_enemy_damage As Single
        ''' <summary>
        ''' The imposs. fields are told apart only by their attribute strings. Their field names run
        ''' imposs, imposs_1 and onward through imposs_25 in declaration order, so inserting one
        ''' here renumbers nothing but breaks the pattern.
        ''' </summary>
        <TagField("imposs. enemy damage", 1, TagFieldAttribute.FieldType.Float1)> Public imposs As Single
        <TagField("easy enemy vitality", 1, TagFieldAttribute.FieldType.Float1)> Public easy_enemy_vitality As Single
        <TagField("normal enemy vitality", 1, TagFieldAttribute.FieldType.Float1)> Public normal_enemy_vitality As Single
        <TagField("hard enemy vitality", 1, TagFieldAttribute.FieldType.Float1)> Public hard_enemy_vitality As Single
        <TagField("imposs. enemy vitality", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_1 As Single
        <TagField("easy enemy shield", 1, TagFieldAttribute.FieldType.Float1)> Public easy_enemy_shield As Single
        <TagField("normal enemy shield", 1, TagFieldAttribute.FieldType.Float1)> Public normal_enemy_shield As Single
        <TagField("hard enemy shield", 1, TagFieldAttribute.FieldType.Float1)> Public hard_enemy_shield As Single
        <TagField("imposs. enemy shield", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_2 As Single
        <TagField("easy enemy recharge", 1, TagFieldAttribute.FieldType.Float1)> Public easy_enemy_recharge As Single
        <TagField("normal enemy recharge", 1, TagFieldAttribute.FieldType.Float1)> Public normal_enemy_recharge As Single
        <TagField("hard enemy recharge", 1, TagFieldAttribute.FieldType.Float1)> Public hard_enemy_recharge As Single
        <TagField("imposs. enemy recharge", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_3 As Single
        <TagField("easy friend damage", 1, TagFieldAttribute.FieldType.Float1)> Public easy_friend_damage As Single
        <TagField("normal friend damage", 1, TagFieldAttribute.FieldType.Float1)> Public normal_friend_damage As Single
        <TagField("hard friend damage", 1, TagFieldAttribute.FieldType.Float1)> Public hard_friend_damage As Single
        <TagField("imposs. friend damage", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_4 As Single
        <TagField("easy friend vitality", 1, TagFieldAttribute.FieldType.Float1)> Public easy_friend_vitality As Single
        <TagField("normal friend vitality", 1, TagFieldAttribute.FieldType.Float1)> Public normal_friend_vitality As Single
        <TagField("hard friend vitality", 1, TagFieldAttribute.FieldType.Float1)> Public hard_friend_vitality As Single
        <TagField("imposs. friend vitality", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_5 As Single
        <TagField("easy friend shield", 1, TagFieldAttribute.FieldType.Float1)> Public easy_friend_shield As Single
        <TagField("normal friend shield", 1, TagFieldAttribute.FieldType.Float1)> Public normal_friend_shield As Single
        <TagField("hard friend shield", 1, TagFieldAttribute.FieldType.Float1)> Public hard_friend_shield As Single
        <TagField("imposs. friend shield", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_6 As Single
        <TagField("easy friend recharge", 1, TagFieldAttribute.FieldType.Float1)> Public easy_friend_recharge As Single
        <TagField("normal friend recharge", 1, TagFieldAttribute.FieldType.Float1)> Public normal_friend_recharge As Single
        <TagField("hard friend recharge", 1, TagFieldAttribute.FieldType.Float1)> Public hard_friend_recharge As Single
        <TagField("imposs. friend recharge", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_7 As Single
        <TagField("easy infection forms", 1, TagFieldAttribute.FieldType.Float1)> Public easy_infection_forms As Single
        <TagField("normal infection forms", 1, TagFieldAttribute.FieldType.Float1)> Public normal_infection_forms As Single
        <TagField("hard infection forms", 1, TagFieldAttribute.FieldType.Float1)> Public hard_infection_forms As Single
        <TagField("imposs. infection forms", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_8 As Single

        ''' <summary>
        ''' These 16 bytes sit at offset 144, directly after the nine groups of four damage,
        ''' vitality, shield, recharge and infection values (9 × 16 = 144).
        ''' </summary>
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte ' padding

        ''' <summary>
        ''' The rate of fire group starts at offset 160. From here through the melee delay scale
        ''' group there are twelve groups of four floats, ending at 352.
        ''' </summary>
        <TagField("easy rate of fire", 1, TagFieldAttribute.FieldType.Float1)> Public easy_rate_of_fire As Single
        <TagField("normal rate of fire", 1, TagFieldAttribute.FieldType.Float1)> Public normal_rate_of_fire As Single
        <TagField("hard rate of fire", 1, TagFieldAttribute.FieldType.Float1)> Public hard_rate_of_fire As Single
        <TagField("imposs. rate of fire", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_9 As Single
        <TagField("easy projectile error", 1, TagFieldAttribute.FieldType.Float1)> Public easy_projectile_error As Single
        <TagField("normal projectile error", 1, TagFieldAttribute.FieldType.Float1)> Public normal_projectile_error As Single
        <TagField("hard projectile error", 1, TagFieldAttribute.FieldType.Float1)> Public hard_projectile_error As Single
        <TagField("imposs. projectile error", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_10 As Single
        <TagField("easy burst error", 1, TagFieldAttribute.FieldType.Float1)> Public easy_burst_error As Single
        <TagField("normal burst error", 1, TagFieldAttribute.FieldType.Float1)> Public normal_burst_error As Single
        <TagField("hard burst error", 1, TagFieldAttribute.FieldType.Float1)> Public hard_burst_error As Single
        <TagField("imposs. burst error", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_11 As Single
        <TagField("easy new target delay", 1, TagFieldAttribute.FieldType.Float1)> Public easy_new_target_delay As Single
        <TagField("normal new target delay", 1, TagFieldAttribute.FieldType.Float1)> Public normal_new_target_delay As Single
        <TagField("hard new target delay", 1, TagFieldAttribute.FieldType.Float1)> Public hard_new_target_delay As Single
        <TagField("imposs. new target delay", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_12 As Single
        <TagField("easy burst separation", 1, TagFieldAttribute.FieldType.Float1)> Public easy_burst_separation As Single
        <TagField("normal burst separation", 1, TagFieldAttribute.FieldType.Float1)> Public normal_burst_separation As Single
        <TagField("hard burst separation", 1, TagFieldAttribute.FieldType.Float1)> Public hard_burst_separation As Single
        <TagField("imposs. burst separation", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_13 As Single
        <TagField("easy target tracking", 1, TagFieldAttribute.FieldType.Float1)> Public easy_target_tracking As Single
        <TagField("normal target tracking", 1, TagFieldAttribute.FieldType.Float1)> Public normal_target_tracking As Single
        <TagField("hard target tracking", 1, TagFieldAttribute.FieldType.Float1)> Public hard_target_tracking As Single
        <TagField("imposs. target tracking", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_14 As Single
        <TagField("easy target leading", 1, TagFieldAttribute.FieldType.Float1)> Public easy_target_leading As Single
        <TagField("normal target leading", 1, TagFieldAttribute.FieldType.Float1)> Public normal_target_leading As Single
        <TagField("hard target leading", 1, TagFieldAttribute.FieldType.Float1)> Public hard_target_leading As Single
        <TagField("imposs. target leading", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_15 As Single
        <TagField("easy overcharge chance", 1, TagFieldAttribute.FieldType.Float1)> Public easy_overcharge_chance As Single
        <TagField("normal overcharge chance", 1, TagFieldAttribute.FieldType.Float1)> Public normal_overcharge_chance As Single
        <TagField("hard overcharge chance", 1, TagFieldAttribute.FieldType.Float1)> Public hard_overcharge_chance As Single
        <TagField("imposs. overcharge chance", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_16 As Single
        <TagField("easy special fire delay", 1, TagFieldAttribute.FieldType.Float1)> Public easy_special_fire_delay As Single
        <TagField("normal special fire delay", 1, TagFieldAttribute.FieldType.Float1)> Public normal_special_fire_delay As Single
        <TagField("hard special fire delay", 1, TagFieldAttribute.FieldType.Float1)> Public hard_special_fire_delay As Single
        <TagField("imposs. special fire delay", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_17 As Single
        <TagField("easy guidance vs player", 1, TagFieldAttribute.FieldType.Float1)> Public easy_guidance_vs_player As Single
        <TagField("normal guidance vs player", 1, TagFieldAttribute.FieldType.Float1)> Public normal_guidance_vs_player As Single
        <TagField("hard guidance vs player", 1, TagFieldAttribute.FieldType.Float1)> Public hard_guidance_vs_player As Single
        <TagField("imposs. guidance vs player", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_18 As Single
        <TagField("easy melee delay base", 1, TagFieldAttribute.FieldType.Float1)> Public easy_melee_delay_base As Single
        <TagField("normal melee delay base", 1, TagFieldAttribute.FieldType.Float1)> Public normal_melee_delay_base As Single
        <TagField("hard melee delay base", 1, TagFieldAttribute.FieldType.Float1)> Public hard_melee_delay_base As Single
        <TagField("imposs. melee delay base", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_19 As Single
        <TagField("easy melee delay scale", 1, TagFieldAttribute.FieldType.Float1)> Public easy_melee_delay_scale As Single
        <TagField("normal melee delay scale", 1, TagFieldAttribute.FieldType.Float1)> Public normal_melee_delay_scale As Single
        <TagField("hard melee delay scale", 1, TagFieldAttribute.FieldType.Float1)> Public hard_melee_delay_scale As Single
        <TagField("imposs. melee delay scale", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_20 As Single

        ''' <summary>
        ''' Padding at offset 352. It separates the melee values from the grenade scales that start
        ''' at 368.
        ''' </summary>
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte ' padding

        ''' <summary>
        ''' Two groups of four floats, the grenade chance scales and then the timer scales, covering
        ''' offsets 368 through 399.
        ''' </summary>
        <TagField("easy grenade chance scale", 1, TagFieldAttribute.FieldType.Float1)> Public easy_grenade_chance_scale As Single
        <TagField("normal grenade chance scale", 1, TagFieldAttribute.FieldType.Float1)> Public normal_grenade_chance_scale As Single
        <TagField("hard grenade chance scale", 1, TagFieldAttribute.FieldType.Float1)> Public hard_grenade_chance_scale As Single
        <TagField("imposs. grenade chance scale", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_21 As Single
        <TagField("easy grenade timer scale", 1, TagFieldAttribute.FieldType.Float1)> Public easy_grenade_timer_scale As Single
        <TagField("normal grenade timer scale", 1, TagFieldAttribute.FieldType.Float1)> Public normal_grenade_timer_scale As Single
        <TagField("hard grenade timer scale", 1, TagFieldAttribute.FieldType.Float1)> Public hard_grenade_timer_scale As Single
        <TagField("imposs. grenade timer scale", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_22 As Single

        ''' <summary>
        ''' Three separate 16-byte paddings cover 400 through 447. Each needs its own uniquely named
        ''' field, even though only their total of 48 bytes matters to the offsets that follow.
        ''' </summary>
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte ' padding
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte ' padding
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte ' padding

        ''' <summary>
        ''' Three groups share the base names, and their fields get _1 and _2 suffixes for the (few)
        ''' and (many) variants. The parenthesised word in the attribute string is what
        ''' distinguishes them. The groups span 448 through 495.
        ''' </summary>
        <TagField("easy major upgrade (normal)", 1, TagFieldAttribute.FieldType.Float1)> Public easy_major_upgrade As Single
        <TagField("normal major upgrade (normal)", 1, TagFieldAttribute.FieldType.Float1)> Public normal_major_upgrade As Single
        <TagField("hard major upgrade (normal)", 1, TagFieldAttribute.FieldType.Float1)> Public hard_major_upgrade As Single
        <TagField("imposs. major upgrade (normal)", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_23 As Single
        <TagField("easy major upgrade (few)", 1, TagFieldAttribute.FieldType.Float1)> Public easy_major_upgrade_1 As Single
        <TagField("normal major upgrade (few)", 1, TagFieldAttribute.FieldType.Float1)> Public normal_major_upgrade_1 As Single
        <TagField("hard major upgrade (few)", 1, TagFieldAttribute.FieldType.Float1)> Public hard_major_upgrade_1 As Single
        <TagField("imposs. major upgrade (few)", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_24 As Single
        <TagField("easy major upgrade (many)", 1, TagFieldAttribute.FieldType.Float1)> Public easy_major_upgrade_2 As Single
        <TagField("normal major upgrade (many)", 1, TagFieldAttribute.FieldType.Float1)> Public normal_major_upgrade_2 As Single
        <TagField("hard major upgrade (many)", 1, TagFieldAttribute.FieldType.Float1)> Public hard_major_upgrade_2 As Single
        <TagField("imposs. major upgrade (many)", 1, TagFieldAttribute.FieldType.Float1)> Public imposs_25 As Single

        ''' <summary>
        ''' The four 16-byte paddings plus the 84-byte one take 148 bytes, from 496 to 644. This
        ''' closes the element at exactly the declared block size.
        ''' </summary>
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte ' padding
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte ' padding
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte ' padding
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte ' padding
        <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte ' padding
    End Class

    ''' <summary>
    ''' The 68 adds up as two shorts (4) plus four 16-byte references (64).
    ''' </summary>
    <TagField("grenades", 68, TagFieldAttribute.FieldType.Block)> Public grenades As List(Of GRENADES_BLOCK)
    Public Class GRENADES_BLOCK
        ''' <summary>
        ''' The two shorts sit at offsets 0 and 2, so the first reference begins at offset 4.
        ''' </summary>
        <TagField("maximum count", 1, TagFieldAttribute.FieldType.Short1)> Public maximum_count As Short
        <TagField("mp spawn default", 1, TagFieldAttribute.FieldType.Short1)> Public mp_spawn_default As Short
        <TagField("throwing effect", 16, TagFieldAttribute.FieldType.TagReference)> Public throwing_effect As New TAG_REFERENCE ' effect
        <TagField("hud interface", 16, TagFieldAttribute.FieldType.TagReference)> Public hud_interface As New TAG_REFERENCE ' new_hud_definition
        <TagField("equipment", 16, TagFieldAttribute.FieldType.TagReference)> Public equipment As New TAG_REFERENCE ' globals\players\equipment[?]
        <TagField("projectile", 16, TagFieldAttribute.FieldType.TagReference)> Public projectile As New TAG_REFERENCE ' projectile
    End Class

    ''' <summary>
    ''' The 428 adds up as follows: seven references (112), 60 bytes of padding (172), nine
    ''' references (316), 52 bytes of padding (368), the 2-byte flags and 2 bytes of padding (372),
    ''' two floats (380), an rgb triple (392), two floats (400), another triple (412), and a final
    ''' reference, giving 428.
    ''' </summary>
    <TagField("rasterizer data", 428, TagFieldAttribute.FieldType.Block)> Public rasterizer_data As List(Of RASTERIZER_DATA_BLOCK)
    Public Class RASTERIZER_DATA_BLOCK
        <TagField("distance attenuation", 16, TagFieldAttribute.FieldType.TagReference)> Public distance_attenuation As New TAG_REFERENCE ' bitmap
        <TagField("vector normalization", 16, TagFieldAttribute.FieldType.TagReference)> Public vector_normalization As New TAG_REFERENCE ' bitmap
        <TagField("atmospheric fog density", 16, TagFieldAttribute.FieldType.TagReference)> Public atmospheric_fog_density As New TAG_REFERENCE ' bitmap
        <TagField("planar fog density", 16, TagFieldAttribute.FieldType.TagReference)> Public planar_fog_density As New TAG_REFERENCE ' bitmap
        <TagField("linear corner fade", 16, TagFieldAttribute.FieldType.TagReference)> Public linear_corner_fade As New TAG_REFERENCE ' bitmap
        <TagField("active camouflage distortion", 16, TagFieldAttribute.FieldType.TagReference)> Public active_camouflage_distortion As New TAG_REFERENCE ' bitmap
        <TagField("glow", 16, TagFieldAttribute.FieldType.TagReference)> Public glow As New TAG_REFERENCE ' bitmap
        <TagField("", 60, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("default 2D", 16, TagFieldAttribute.FieldType.TagReference)> Public default_2d As New TAG_REFERENCE ' bitmap
        <TagField("default 3D", 16, TagFieldAttribute.FieldType.TagReference)> Public default_3d As New TAG_REFERENCE ' bitmap
        <TagField("default cube map", 16, TagFieldAttribute.FieldType.TagReference)> Public default_cube_map As New TAG_REFERENCE ' bitmap
        <TagField("test 0", 16, TagFieldAttribute.FieldType.TagReference)> Public test_0 As New TAG_REFERENCE ' bitmap
        <TagField("test 1", 16, TagFieldAttribute.FieldType.TagReference)> Public test_1 As New TAG_REFERENCE ' bitmap
        <TagField("test 2", 16, TagFieldAttribute.FieldType.TagReference)> Public test_2 As New TAG_REFERENCE ' bitmap
        <TagField("test 3", 16, TagFieldAttribute.FieldType.TagReference)> Public test_3 As New TAG_REFERENCE ' bitmap
        <TagField("video scanline map", 16, TagFieldAttribute.FieldType.TagReference)> Public video_scanline_map As New TAG_REFERENCE ' bitmap
        <TagField("video noise map", 16, TagFieldAttribute.FieldType.TagReference)> Public video_noise_map As New TAG_REFERENCE ' bitmap
        <TagField("", 52, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        ''' <summary>
        ''' WordFlags is held in a 16-bit Short. Per the trailing comment, bit 0 and bit 1 are the
        ''' two particle types, so a value of 3 sets both. Because Short is signed, a set bit 15
        ''' would read as a negative number.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short ' "b0 – camera_fx_air_particle_type_1" "b1 – camera_fx_air_particle_type_2"
        ''' <summary>
        ''' After the 2-byte flags, these 2 bytes bring the next float to offset 372, a multiple of
        ''' four.
        ''' </summary>
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("refraction amount:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public refraction_amount As Single
        <TagField("distance falloff", 1, TagFieldAttribute.FieldType.Float1)> Public distance_falloff As Single
        ''' <summary>
        ''' Float3 maps to a Single array of three values (12 bytes) in r, g, b order per the
        ''' comment. As with the other arrays, it is Nothing until assigned, unlike the
        ''' TAG_REFERENCE fields.
        ''' </summary>
        <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color() As Single ' rgb
        ''' <summary>
        ''' The three hyper-stealth fields repeat the pattern of refraction amount, distance falloff
        ''' and tint color above, in the same order and with the same sizes. Only the attribute
        ''' strings tell them apart from the fields they parallel.
        ''' </summary>
        <TagField("hyper-stealth refraction:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public hyper As Single
        <TagField("hyper-stealth distance falloff", 1, TagFieldAttribute.FieldType.Float1)> Public hyper_1 As Single
        <TagField("hyper-stealth tint color", 3, TagFieldAttribute.FieldType.Float3)> Public hyper_2() As Single ' rgb
        ''' <summary>
        ''' This reference runs from offset 412 to 428, ending the element at its declared size.
        ''' </summary>
        <TagField("distance attenuation 2D", 16, TagFieldAttribute.FieldType.TagReference)> Public distance_attenuation_2d As New TAG_REFERENCE ' bitmap
    End Class

    ''' <summary>
    ''' The 304 is sixteen 16-byte references (256) followed by 48 bytes of padding.
    ''' </summary>
    <TagField("interface bitmaps", 304, TagFieldAttribute.FieldType.Block)> Public interface_bitmaps As List(Of INTERFACE_BITMAPS_BLOCK)
    Public Class INTERFACE_BITMAPS_BLOCK
        <TagField("font system", 16, TagFieldAttribute.FieldType.TagReference)> Public font_system As New TAG_REFERENCE ' font
        <TagField("font terminal", 16, TagFieldAttribute.FieldType.TagReference)> Public font_terminal As New TAG_REFERENCE ' font
        <TagField("screen color table", 16, TagFieldAttribute.FieldType.TagReference)> Public screen_color_table As New TAG_REFERENCE ' color_table
        <TagField("hud color table", 16, TagFieldAttribute.FieldType.TagReference)> Public hud_color_table As New TAG_REFERENCE ' color_table
        <TagField("editor color table", 16, TagFieldAttribute.FieldType.TagReference)> Public editor_color_table As New TAG_REFERENCE ' color_table
        <TagField("dialog color table", 16, TagFieldAttribute.FieldType.TagReference)> Public dialog_color_table As New TAG_REFERENCE ' color_table
        <TagField("hud globals", 16, TagFieldAttribute.FieldType.TagReference)> Public hud_globals As New TAG_REFERENCE ' globals_interface_tag_definition
        <TagField("motion sensor sweep bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public motion_sensor_sweep_bitmap As New TAG_REFERENCE ' bitmap
        <TagField("motion sensor sweep bitmap mask", 16, TagFieldAttribute.FieldType.TagReference)> Public motion_sensor_sweep_bitmap_mask As New TAG_REFERENCE ' bitmap
        <TagField("multiplayer hud bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public multiplayer_hud_bitmap As New TAG_REFERENCE ' bitmap
        <TagField("localization", 16, TagFieldAttribute.FieldType.TagReference)> Public localization As New TAG_REFERENCE ' globals_localization_tag_definition
        <TagField("hud digits definition", 16, TagFieldAttribute.FieldType.TagReference)> Public hud_digits_definition As New TAG_REFERENCE ' hud_number
        <TagField("motion sensor blip bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public motion_sensor_blip_bitmap As New TAG_REFERENCE ' bitmap
        <TagField("interface goo map1", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_goo_map1 As New TAG_REFERENCE ' bitmap
        <TagField("interface goo map2", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_goo_map2 As New TAG_REFERENCE ' bitmap
        <TagField("interface goo map3", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_goo_map3 As New TAG_REFERENCE ' bitmap

        <TagField("", 48, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' The attribute name itself asks that an enum be updated along with this list. That means
    ''' entries are meant to correspond to that enum, and their order in the list carries meaning.
    ''' </summary>
    <TagField("weapon list (update _weapon_list enum in game_globals.h)", 16, TagFieldAttribute.FieldType.Block)> Public weapon_list As List(Of WEAPON_LIST_BLOCK)
    Public Class WEAPON_LIST_BLOCK
        <TagField("weapon^", 16, TagFieldAttribute.FieldType.TagReference)> Public weapon As New TAG_REFERENCE
    End Class

    <TagField("cheat powerups", 16, TagFieldAttribute.FieldType.Block)> Public cheat_powerups As List(Of CHEAT_POWERUPS_BLOCK)
    Public Class CHEAT_POWERUPS_BLOCK
        <TagField("powerup^", 16, TagFieldAttribute.FieldType.TagReference)> Public powerup As New TAG_REFERENCE
    End Class

    ''' <summary>
    ''' The 160 adds up as follows: two references (32), the vehicles block field (44), three
    ''' references (92), the sounds block field (104), and 56 bytes of padding, giving 160.
    ''' </summary>
    <TagField("multiplayer information", 160, TagFieldAttribute.FieldType.Block)> Public multiplayer_information As List(Of MULTIPLAYER_INFORMATION_BLOCK)
    Public Class MULTIPLAYER_INFORMATION_BLOCK
        <TagField("flag", 16, TagFieldAttribute.FieldType.TagReference)> Public flag As New TAG_REFERENCE
        <TagField("unit", 16, TagFieldAttribute.FieldType.TagReference)> Public unit As New TAG_REFERENCE
        ''' <summary>
        ''' This nested list sits in the middle of the element, occupying offsets 32 through 43. The
        ''' references after it begin at 44.
        ''' </summary>
        <TagField("vehicles", 16, TagFieldAttribute.FieldType.Block)> Public vehicles As List(Of VEHICLES_BLOCK)
        Public Class VEHICLES_BLOCK
            <TagField("vehicle^", 16, TagFieldAttribute.FieldType.TagReference)> Public vehicle As New TAG_REFERENCE
        End Class

        <TagField("hill shader", 16, TagFieldAttribute.FieldType.TagReference)> Public hill_shader As New TAG_REFERENCE
        <TagField("flag shader", 16, TagFieldAttribute.FieldType.TagReference)> Public flag_shader As New TAG_REFERENCE
        <TagField("ball", 16, TagFieldAttribute.FieldType.TagReference)> Public ball As New TAG_REFERENCE
        ''' <summary>
        ''' This second nested list occupies offsets 92 through 103. Its element class is this
        ''' class's own SOUNDS_BLOCK, not the top-level one.
        ''' </summary>
        <TagField("sounds", 16, TagFieldAttribute.FieldType.Block)> Public sounds As List(Of SOUNDS_BLOCK)
        Public Class SOUNDS_BLOCK
            <TagField("sound^", 16, TagFieldAttribute.FieldType.TagReference)> Public sound As New TAG_REFERENCE
        End Class

        ''' <summary>
        ''' Padding from offset 104 to 160, which closes the element.
        ''' </summary>
        <TagField("", 56, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' The 244 adds up as follows: a reference (16), 28 bytes of padding (44), eleven floats (88),
    ''' the speed multiplier (92), 12 bytes of padding (104), a 3-float origin (116), 12 bytes of
    ''' padding (128), five stun floats (148), 8 bytes of padding (156), a 2-float idle time (164),
    ''' one float (168), 16 bytes of padding (184), a reference (200), and 44 bytes of padding,
    ''' giving 244.
    ''' </summary>
    <TagField("player information", 244, TagFieldAttribute.FieldType.Block)> Public player_information As List(Of PLAYER_INFORMATION_BLOCK)
    Public Class PLAYER_INFORMATION_BLOCK
        <TagField("unit", 16, TagFieldAttribute.FieldType.TagReference)> Public unit As New TAG_REFERENCE ' unit

        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte

        <TagField("walking speed:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public walking_speed As Single
        ''' <summary>
        ''' The range "[1.0,+inf]" appears only in the display name. Nothing here stops a value
        ''' below 1.0.
        ''' </summary>
        <TagField("double speed multiplier:[1.0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public double_speed_multiplier As Single
        <TagField("run forward:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public run_forward As Single
        <TagField("run backward:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public run_backward As Single
        <TagField("run sideways:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public run_sideways As Single
        <TagField("run acceleration:world units per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public run_acceleration As Single
        <TagField("sneak forward:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public sneak_forward As Single
        <TagField("sneak backward:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public sneak_backward As Single
        <TagField("sneak sideways:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public sneak_sideways As Single
        <TagField("sneak acceleration:world units per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public sneak_acceleration As Single
        <TagField("airborne acceleration:world units per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public airborne_acceleration As Single

        <TagField("speed multiplier: multiplayer only", 1, TagFieldAttribute.FieldType.Float1)> Public speed_multiplier As Single

        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte

        ''' <summary>
        ''' Float3 offset stored as three Singles, at offsets 104 through 115.
        ''' </summary>
        <TagField("grenade origin", 3, TagFieldAttribute.FieldType.Float3)> Public grenade_origin() As Single ' offset

        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte


        ''' <summary>
        ''' Three penalties, each named with a [0,1] range, then the minimum and maximum stun times.
        ''' This class checks neither the ranges nor that the minimum is no larger than the maximum.
        ''' </summary>
        <TagField("stun movement penalty:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public stun_movement_penalty As Single
        <TagField("stun turning penalty:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public stun_turning_penalty As Single
        <TagField("stun jumping penalty:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public stun_jumping_penalty As Single
        <TagField("minimum stun time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_stun_time As Single
        <TagField("maximum stun time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_stun_time As Single


        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte

        ''' <summary>
        ''' Float2 becomes a two-element Single array (8 bytes at offset 156). Both values are in
        ''' seconds, per the name.
        ''' </summary>
        <TagField("first person idle time:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public first_person_idle_time() As Single
        <TagField("first person skip fraction:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public first_person_skip_fraction As Single

        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte

        <TagField("coop respawn effect", 16, TagFieldAttribute.FieldType.TagReference)> Public coop_respawn_effect As New TAG_REFERENCE ' effect

        <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    End Class

    ''' <summary>
    ''' The 192 adds up as follows: three references (48), a 2-short origin (52), a reference (68),
    ''' a 2-short origin (72), two references (104), and 88 bytes of padding, giving 192.
    ''' </summary>
    <TagField("first person interface", 192, TagFieldAttribute.FieldType.Block)> Public first_person_interface As List(Of FIRST_PERSON_INTERFACE_BLOCK)
    Public Class FIRST_PERSON_INTERFACE_BLOCK
        <TagField("first person hands", 16, TagFieldAttribute.FieldType.TagReference)> Public first_person_hands As New TAG_REFERENCE ' first_person_interface_hands
        <TagField("base bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public base_bitmap As New TAG_REFERENCE ' bitmap
        <TagField("shield meter", 16, TagFieldAttribute.FieldType.TagReference)> Public shield_meter As New TAG_REFERENCE ' bitmap
        ''' <summary>
        ''' Short2 is two 16-bit values (4 bytes), paired with the meter bitmap referenced just
        ''' before it.
        ''' </summary>
        <TagField("shield meter origin", 2, TagFieldAttribute.FieldType.Short2)> Public shield_meter_origin() As Short
        <TagField("body meter", 16, TagFieldAttribute.FieldType.TagReference)> Public body_meter As New TAG_REFERENCE ' bitmap
        <TagField("body meter origin", 2, TagFieldAttribute.FieldType.Short2)> Public body_meter_origin() As Short
        ''' <summary>
        ''' The two effect fields take their names from the "night-vision" prefix and differ only by
        ''' suffix. The OFF-&gt;ON and ON-&gt;OFF direction is recorded solely in the attribute
        ''' strings.
        ''' </summary>
        <TagField("night-vision OFF->ON effect", 16, TagFieldAttribute.FieldType.TagReference)> Public night As New TAG_REFERENCE ' effect
        <TagField("night-vision ON->OFF effect", 16, TagFieldAttribute.FieldType.TagReference)> Public night_1 As New TAG_REFERENCE ' effect

        <TagField("", 88, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' The 152 adds up as follows: 8 bytes of padding, a 2-float distance (16), a reference (32), 8
    ''' bytes of padding (40), a float (44), five references (124), and 28 bytes of padding, giving
    ''' 152.
    ''' </summary>
    <TagField("falling damage", 152, TagFieldAttribute.FieldType.Block)> Public falling_damage As List(Of FALLING_DAMAGE_BLOCK)
    Public Class FALLING_DAMAGE_BLOCK
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte

        ''' <summary>
        ''' Two Singles in world units at offsets 8 through 15. This class holds no rule about which
        ''' is larger.
        ''' </summary>
        <TagField("harmful falling distance:world units", 2, TagFieldAttribute.FieldType.Float2)> Public harmful_falling_distance() As Single

        <TagField("falling damage", 16, TagFieldAttribute.FieldType.TagReference)> Public falling_damage As New TAG_REFERENCE ' damage_effect

        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte


        <TagField("maximum falling distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_falling_distance As Single
        <TagField("distance damage", 16, TagFieldAttribute.FieldType.TagReference)> Public distance_damage As New TAG_REFERENCE ' damage_effect
        <TagField("vehicle environemtn collision damage effect", 16, TagFieldAttribute.FieldType.TagReference)> Public vehicle_environemtn_collision_damage_effect As New TAG_REFERENCE ' damage_effect
        <TagField("vehicle killed unit damage effect", 16, TagFieldAttribute.FieldType.TagReference)> Public vehicle_killed_unit_damage_effect As New TAG_REFERENCE ' damage_effect
        <TagField("vehicle collision damage", 16, TagFieldAttribute.FieldType.TagReference)> Public vehicle_collision_damage As New TAG_REFERENCE ' damage_effect
        <TagField("flaming death damage", 16, TagFieldAttribute.FieldType.TagReference)> Public flaming_death_damage As New TAG_REFERENCE ' damage_effect
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    End Class

    ''' <summary>
    ''' The 884 adds up as follows: 148 bytes of padding, five floats (168), 76 bytes of padding
    ''' (244), a 480-byte deprecated area (724), a float (728), 12 bytes of padding (740), two
    ''' references (772), 24 bytes of padding (796), the particle effects block field (808), 60
    ''' bytes of padding (868), and a final reference, giving 884.
    ''' </summary>
    <TagField("materials", 884, TagFieldAttribute.FieldType.Block)> Public materials As List(Of MATERIALS_BLOCK)
    Public Class MATERIALS_BLOCK
        <TagField("", 100, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte

        <TagField("", 48, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte

        <TagField("ground friction scale", 1, TagFieldAttribute.FieldType.Float1)> Public ground_friction_scale As Single
        <TagField("ground friction normal k1 scale", 1, TagFieldAttribute.FieldType.Float1)> Public ground_friction_normal_k1_scale As Single
        <TagField("ground friction normal k0 scale", 1, TagFieldAttribute.FieldType.Float1)> Public ground_friction_normal_k0_scale As Single
        <TagField("ground depth scale", 1, TagFieldAttribute.FieldType.Float1)> Public ground_depth_scale As Single
        <TagField("ground damp fraction scale", 1, TagFieldAttribute.FieldType.Float1)> Public ground_damp_fraction_scale As Single

        <TagField("", 76, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte

        ''' <summary>
        ''' The 480 bytes marked deprecated span offsets 244 through 723. They are kept only so that
        ''' later fields stay at their offsets.
        ''' </summary>
        <TagField("", 480, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte ' deprecated

        <TagField("maximum vitality", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_vitality As Single

        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte

        ''' <summary>
        ''' Although the trailing comment describes flag values 1 and 2, these 4 bytes are declared
        ''' as padding. They are therefore held as a raw byte array rather than as a typed flags
        ''' field.
        ''' </summary>
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte ' byte, flags,  1=armor (for drone etc. enemies), 2=organic

        <TagField("effect", 16, TagFieldAttribute.FieldType.TagReference)> Public effect As New TAG_REFERENCE
        <TagField("sound", 16, TagFieldAttribute.FieldType.TagReference)> Public sound As New TAG_REFERENCE

        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte

        ''' <summary>
        ''' The nested list occupies 12 bytes of the element at offsets 796 through 807.
        ''' </summary>
        <TagField("particle effects", 128, TagFieldAttribute.FieldType.Block)> Public particle_effects As List(Of PARTICLE_EFFECTS_BLOCK)
        ''' <summary>
        ''' The 128 adds up as follows: a reference (16), 4-byte flags (20), a float (24), a min/max
        ''' pair (32), 4 bytes of padding (36), a pair (44), 8 bytes of padding (52), a pair (60), 8
        ''' bytes of padding (68), two 4-float tints (100), and 28 bytes of padding, giving 128.
        ''' </summary>
        Public Class PARTICLE_EFFECTS_BLOCK
            <TagField("particle type^", 16, TagFieldAttribute.FieldType.TagReference)> Public particle_type As New TAG_REFERENCE
            ''' <summary>
            ''' DWordFlags is held in a 32-bit Integer. Since Integer is signed, a set top bit reads
            ''' as negative.
            ''' </summary>
            <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
            <TagField("density:world units", 1, TagFieldAttribute.FieldType.Float1)> Public density As Single

            ''' <summary>
            ''' A two-element Single array holding minimum then maximum, per the comment. The same
            ''' shape is used for angular velocity and radius below.
            ''' </summary>
            <TagField("velocity scale", 2, TagFieldAttribute.FieldType.Float2)> Public velocity_scale() As Single ' minimum, maximum
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            <TagField("angular velocity:degrees per second", 2, TagFieldAttribute.FieldType.Float2)> Public angular_velocity() As Single ' minimum, maximum
            <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            <TagField("radius:world units", 2, TagFieldAttribute.FieldType.Float2)> Public radius() As Single ' minimum, maximum
            <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte

            ''' <summary>
            ''' Float4 is four Singles, 16 bytes. The lower and upper bounds sit back to back at
            ''' offsets 68 through 99.
            ''' </summary>
            <TagField("tint lower bound", 4, TagFieldAttribute.FieldType.Float4)> Public tint_lower_bound() As Single
            <TagField("tint upper bound", 4, TagFieldAttribute.FieldType.Float4)> Public tint_upper_bound() As Single

            <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        End Class

        ''' <summary>
        ''' Padding from offset 808 to 868, between the particle effects list and the final
        ''' reference.
        ''' </summary>
        <TagField("", 60, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte

        ''' <summary>
        ''' This reference fills offsets 868 through 883 and ends the element at 884.
        ''' </summary>
        <TagField("melee hit sound", 16, TagFieldAttribute.FieldType.TagReference)> Public melee_hit_sound As New TAG_REFERENCE
    End Class

    ''' <summary>
    ''' The 148 adds up as two 32-byte strings (64), five 4-byte integers (84), and 64 bytes of
    ''' padding, giving 148.
    ''' </summary>
    <TagField("playlist members", 148, TagFieldAttribute.FieldType.Block)> Public playlist_members As List(Of PLAYLIST_MEMBERS_BLOCK)
    Public Class PLAYLIST_MEMBERS_BLOCK
        ''' <summary>
        ''' The 32 is this field's fixed width in the layout. A VB String has no such limit, so the
        ''' width is recorded only in the attribute.
        ''' </summary>
        <TagField("map name", 32, TagFieldAttribute.FieldType.String)> Public map_name As String
        <TagField("game variant", 32, TagFieldAttribute.FieldType.String)> Public game_variant As String
        ''' <summary>
        ''' Int1 maps to a 4-byte Integer. The minimum/maximum pairs for experience and player count
        ''' are not checked against each other here.
        ''' </summary>
        <TagField("minimum experience", 1, TagFieldAttribute.FieldType.Int1)> Public minimum_experience As Integer
        <TagField("maximum experience", 1, TagFieldAttribute.FieldType.Int1)> Public maximum_experience As Integer
        <TagField("minimum player count", 1, TagFieldAttribute.FieldType.Int1)> Public minimum_player_count As Integer
        <TagField("maximum player count", 1, TagFieldAttribute.FieldType.Int1)> Public maximum_player_count As Integer
        <TagField("rating", 1, TagFieldAttribute.FieldType.Int1)> Public rating As Integer

        ''' <summary>
        ''' Padding from offset 84 to 148, which ends the element at its declared size.
        ''' </summary>
        <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

End Class
