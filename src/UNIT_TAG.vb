''' <summary>
''' Describes the fixed binary layout of a unit tag as a class whose public fields each carry a
''' TagField attribute giving a display label, a width or element count, and a field type. Scalars,
''' padding runs, 16-byte tag references and 32-byte strings sit directly in the header.
''' Variable-length lists are held as List(Of nested block class), and each block attribute gives
''' the byte size of one entry of that nested class. Counting Short as 2 bytes, Integer and Single
''' as 4, and 12 bytes for each block field inside its parent, every entry size and the header's 752
''' bytes add up exactly, so any added, removed or resized field must be matched by changing those
''' totals. The class attribute repeats the values of the constants under start as literals, and
''' nothing links the two.
''' </summary>
<Tag("unit", "unit", "obje", "????", 2, 752)> _
Public Class UNIT_TAG
    Inherits HaloTag
#Region "start"
    ''' <summary>
    ''' Extension and FourCC hold the same four characters, and the class attribute repeats them as
    ''' literals in its first two arguments, so editing one place leaves the other unchanged.
    ''' </summary>
    Public Const Extension As String = "unit"
    Public Const FourCC As String = "unit"
    Public Const ParentFourCC As String = "obje"
    ''' <summary>
    ''' Kept exactly as written, matching the fourth argument of the class attribute.
    ''' </summary>
    Public Const GrandParentFourCC As String = "????"
    ''' <summary>
    ''' Version and HeaderLength reappear as the fifth and sixth attribute arguments, which use
    ''' literals rather than these constants, so both places must be edited together.
    ''' </summary>
    Public Const Version As Short = 2
    ''' <summary>
    ''' This is the sum of the header field widths: 320 bytes before attachments, 380 after the five
    ''' blocks that follow, 512 after camera_tracks, 716 after padding_10, and 752 after the last
    ''' three block fields.
    ''' </summary>
    Public Const HeaderLength As Integer = 752
#End Region

#Region "Base"
    ''' <summary>
    ''' Padding fields are Byte() with their width only in the attribute, and the 2 here counts
    ''' toward the 752 like any value field.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()

    ''' <summary>
    ''' This is a 16-bit word of flags whose bit list follows, so a value of 0x41 sets both mirror
    ''' weapon fire and airborne. The later flags_1 is a separate 32-bit field with the same label.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    '0x1Mirror weapon fire
    '0x2Unit has no aiming
    '0x40Airborne, ignore gravity
    '0x80Highly customizable
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
    ''' <summary>
    ''' Float3 with count 3 means three Singles, 12 bytes; the array is declared without New, so it
    ''' is Nothing until three elements are assigned.
    ''' </summary>
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset As Single()
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset As Single()
    ''' <summary>
    ''' In these labels the text after the colon records a unit or a range, here [0,+inf]; nothing
    ''' in this class clamps the stored value.
    ''' </summary>
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()

    ''' <summary>
    ''' Each TAG_REFERENCE field is created with New at construction, unlike the arrays and lists,
    ''' and takes 16 bytes by its attribute.
    ''' </summary>
    <TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As New TAG_REFERENCE
    <TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As New TAG_REFERENCE
    ''' <summary>
    ''' This 40-byte gap sits between animation_graph and collision_model; removing or resizing it
    ''' shifts every later running total and breaks the 752 sum.
    ''' </summary>
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    <TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_model As New TAG_REFERENCE
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
    <TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)> Public modifier_shader As New TAG_REFERENCE
    <TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public creation_effect As New TAG_REFERENCE
    ''' <summary>
    ''' This 84-byte run is the largest gap in the header itself.
    ''' </summary>
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
    <TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public render_bounding_radius As Single
    ''' <summary>
    ''' These four 2-byte enum selectors take 8 bytes together and list no values, unlike the later
    ''' A_in_1 group, where C and D have value lists.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in As Short
    ''' <summary>
    ''' This gap, plus the two shorts after it, brings the header to 320 bytes before the first
    ''' block field.
    ''' </summary>
    <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
    <TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Short
#End Region

#Region "attachments_block"
    ''' <summary>
    ''' One attachments entry is 72 bytes: a 16-byte reference, a 32-byte marker string, three
    ''' 2-byte enums, then 2 and 16 bytes of padding (16+32+6+2+16).
    ''' </summary>
    Public Class ATTACHMENTS_BLOCK
        <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public type As New TAG_REFERENCE
        <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String
        <TagField("primary scale", 1, TagFieldAttribute.FieldType.Enum)> Public primary_scale As Short
        <TagField("secondary scale", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_scale As Short
        <TagField("change color", 1, TagFieldAttribute.FieldType.Enum)> Public change_color As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    End Class
    ''' <summary>
    ''' The 72 here must equal the summed widths of ATTACHMENTS_BLOCK, while the field itself counts
    ''' as 12 bytes of the header; the list is Nothing until assigned.
    ''' </summary>
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)

#End Region

#Region "widgets_block"
    ''' <summary>
    ''' Each entry is 32 bytes: a 16-byte reference plus 16 of padding.
    ''' </summary>
    Public Class WIDGETS_BLOCK
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)> Public reference As New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    ''' <summary>
    ''' As with attachments, the 32 must equal the summed widths of WIDGETS_BLOCK.
    ''' </summary>
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)

#End Region

#Region "functions_block"
    ''' <summary>
    ''' Each function entry totals 360 bytes: 60 bytes of values and padding from flags through
    ''' scale_by, then runs of 252 and 16 bytes of padding, then the 32-byte usage string
    ''' (60+252+16+32).
    ''' </summary>
    Public Class FUNCTIONS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        'blend shared
        'invert
        'unfiltered
        'always active
        'random time
        '(exlusive or wireess IO)
        '(exlusive or wireess IO)
        'turn off with
        'dont reset
        'modifier is one sides
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single
        ''' <summary>
        ''' This field and the next three are each a 2-byte index into the list printed after it, so
        ''' a _function of 2 selects cosine; _function carries an underscore because Function is a
        ''' VB keyword.
        ''' </summary>
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_period_by As Short
        '0.uses from date
        '1.universal
        '2.random
        '3.frame
        '4.arg1
        '5.arg2
        '6.time (oscillates)
        '7.cycle
        '8.spin
        <TagField("function", 1, TagFieldAttribute.FieldType.Enum)> Public _function As Short
        '0.one
        '1.zero
        '2.cosine
        '3.cosine variable period
        '4.diagonal wave
        '5.diagonal wave variable period
        '6.slide
        '7.slide variable period
        '8.noise
        '9.jitter
        '10.wander
        '11.spark
        <TagField("scale function by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_function_by As Short
        '0.uses from date
        '1.universal
        '2.random
        '3.frame
        '4.arg1
        '5.arg2
        '6.time (oscillates)
        '7.cycle
        '8.spin
        <TagField("wobble function", 1, TagFieldAttribute.FieldType.Enum)> Public wobble_function As Short
        '0.one
        '1.zero
        '2.cosine
        '3.cosine variable period
        '4.diagonal wave
        '5.diagonal wave variable period
        '6.slide
        '7.slide variable period
        '8.noise
        '9.jitter
        '10.wander
        '11.spark
        <TagField("wobble period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_period As Single
        ''' <summary>
        ''' Only the label of wobble_magnitude marks it as a percent, and nothing converts or bounds
        ''' it.
        ''' </summary>
        <TagField("wobble magnitude:percent", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_magnitude As Single
        <TagField("square wave threshold", 1, TagFieldAttribute.FieldType.Float1)> Public square_wave_threshold As Single
        ''' <summary>
        ''' step_count and sawtooth_count are plain 2-byte counts, not enums, while map_to between
        ''' them indexes the six curve names listed below it.
        ''' </summary>
        <TagField("step count", 1, TagFieldAttribute.FieldType.Short1)> Public step_count As Short
        <TagField("map to", 1, TagFieldAttribute.FieldType.Enum)> Public map_to As Short
        '0.linear
        '1.early
        '2.VERY early
        '3.late
        '4.very late
        '5.cosine
        <TagField("sawtooth count", 1, TagFieldAttribute.FieldType.Short1)> Public sawtooth_count As Short
        ''' <summary>
        ''' _add has two listed values, 0 universal and 1 breakable surfaces; any other number has
        ''' no listed meaning.
        ''' </summary>
        <TagField("add", 1, TagFieldAttribute.FieldType.Enum)> Public _add As Short
        '0.universal
        '1.breakable surfaces
        <TagField("scale result by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_result_by As Short
        '0.universal
        '1.unit shields
        <TagField("bounds mode", 1, TagFieldAttribute.FieldType.Enum)> Public bounds_mode As Short
        '0.clip
        '1.cosine
        '2.innverse
        '3.cosine
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bounds As Single()
        ''' <summary>
        ''' padding and padding_1 add 6 bytes after the 8-byte bounds, so the values before
        ''' turn_off_with come to 54 bytes.
        ''' </summary>
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)> Public turn_off_with As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)> Public scale_by As Single
        ''' <summary>
        ''' This 252-byte run follows scale_by at byte 60 of the entry and, with the 16 after it,
        ''' fills most of the 360.
        ''' </summary>
        <TagField("", 252, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
        ''' <summary>
        ''' The 32-byte usage string closes the entry at exactly 360 bytes.
        ''' </summary>
        <TagField("usage", 32, TagFieldAttribute.FieldType.String)> Public usage As String
    End Class
    ''' <summary>
    ''' The 360 must match FUNCTIONS_BLOCK's summed widths; in the header this field still counts as
    ''' 12, bringing the total to 356.
    ''' </summary>
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)

#End Region

#Region "change_colors_block"
    ''' <summary>
    ''' A change-colors entry is 44 bytes: two 2-byte enums, a 4-byte flag word, two 12-byte colors
    ''' and 12 for the nested permutations field (2+2+4+12+12+12).
    ''' </summary>
    Public Class CHANGE_COLORS_BLOCK
        <TagField("darken by", 1, TagFieldAttribute.FieldType.Enum)> Public darken_by As Short
        '0.from camouflage
        '1.universal
        '2.decals
        '3.extended
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_by As Short
        '0.from camouflage
        '1.universal
        '2.decals
        '3.extended
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Integer
        ' (recursive tinting@recursive)
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
        ''' <summary>
        ''' Both bounds are three Singles each, and nothing here checks that the lower bound lies
        ''' below the upper.
        ''' </summary>
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()

        ''' <summary>
        ''' Blocks nest here, so each change-colors entry owns its own list of permutations, sized
        ''' 28 per entry.
        ''' </summary>
        <TagField("permutations", 28, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of CHANGE_COLORS_BLOCK.PERMUTATIONS_BLOCK)

        ''' <summary>
        ''' Each permutation is 28 bytes: a 4-byte weight and two 12-byte colors.
        ''' </summary>
        Public Class PERMUTATIONS_BLOCK
            <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single
            <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
            <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()
        End Class
    End Class
    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)

#End Region

#Region "predicted_resources_block"
    ''' <summary>
    ''' Each entry is 8 bytes: a 2-byte type index (0 bitmap, 1 sound), a 2-byte resource index and
    ''' a 4-byte tag index.
    ''' </summary>
    Public Class PREDICTED_RESOURCES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
        '0.bitmap
        '1.sound
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Short
        ''' <summary>
        ''' Int1 maps to a 4-byte Integer, unlike the Short1 fields, which makes the entry 2+2+4.
        ''' </summary>
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Integer
    End Class
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)

#End Region

#Region "base2"
    ''' <summary>
    ''' This second flags word is 32 bits, separate from the 16-bit flags at the top, and the names
    ''' below are listed in order without bit values.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Integer
    ' (circular aiming)
    ' (destroyed after becoming a driver)
    ' (gunner can turn independently of driver)
    ' (can look around with passengers in vehicle seats)
    ' (not executed when in a vehicle)
    ' (ranged attacks inhibited when backing away)
    ' (not controlled when in a vehicle)
    ' (force driver flip)
    ' (starts guarding behind target object)
    ' (suppresses ambient ais)
    ' (can grab wall in midair)
    ' (ground sets proper death flag)
    ' (Unused)
    ' (aims with arms instead of head)
    <TagField("default team", 1, TagFieldAttribute.FieldType.Enum)> Public default_team As Short
    '0.default
    '1.player
    '2.human
    '3.covenant
    '4.flood
    '5.sentinel
    '6.heretic
    '7.prophet
    '8.unused8
    <TagField("constant sound volume", 1, TagFieldAttribute.FieldType.Enum)> Public constant_sound_volume As Short
    '0.silent
    '1.soft
    '2.medium
    '3.loud
    '4.shout
    <TagField("rider damage fraction:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public rider_damage_fraction As Single
    ''' <summary>
    ''' With this 16-byte reference the header total reaches 408.
    ''' </summary>
    <TagField("integrated light toggle", 16, TagFieldAttribute.FieldType.TagReference)> Public integrated_light_toggle As New TAG_REFERENCE
    ''' <summary>
    ''' A_in_1 through D_in_1 repeat the labels of the first A-D group, and the _1 suffix keeps the
    ''' member names unique; C lists four values and D lists two.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in_1 As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in_1 As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in_1 As Short
    '0.kill
    '1.dead
    '2.asleep
    '3.player control
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in_1 As Short
    '0.directional damage
    '1.unused
    <TagField("camera field of view:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public camera_field_of_view As Single
    <TagField("camera stiffness", 1, TagFieldAttribute.FieldType.Float1)> Public camera_stiffness As Single
    <TagField("camera marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_marker_name As String
    <TagField("camera submerged marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_submerged_marker_name As String
    <TagField("pitch auto-level", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_auto As Single
    ''' <summary>
    ''' Float2 means two Singles, 8 bytes, and the header reaches 500 with this field.
    ''' </summary>
    <TagField("pitch range", 2, TagFieldAttribute.FieldType.Float2)> Public pitch_range As Single()

#End Region
    '--------------------------------------------------------------------------------------------------------------------------------------------
#Region "camera_tracks_block"
    ''' <summary>
    ''' Each entry is 28 bytes: a 16-byte track reference and 12 of padding. SEATS_BLOCK declares
    ''' its own CAMERA_TRACKS_BLOCK with the same layout, and the two are separate types, so
    ''' changing one leaves the other as it was.
    ''' </summary>
    Public Class CAMERA_TRACKS_BLOCK
        <TagField("track", 16, TagFieldAttribute.FieldType.TagReference)> Public track As New TAG_REFERENCE
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    <TagField("camera tracks", 28, TagFieldAttribute.FieldType.Block)> Public camera_tracks As List(Of CAMERA_TRACKS_BLOCK)
#End Region

    ''' <summary>
    ''' Three Singles are followed by 12 bytes of padding, the same shape each seat repeats with its
    ''' acceleration_scale and padding_1.
    ''' </summary>
    <TagField("seat acceleration scale", 3, TagFieldAttribute.FieldType.Float3)> Public seat_acceleration_scale As Single()
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()
    ''' <summary>
    ''' The [0,1] and seconds parts of these labels only record range or unit; nothing here enforces
    ''' the bounds or any order between the soft and hard thresholds.
    ''' </summary>
    <TagField("soft ping threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public soft_ping_threshold As Single
    <TagField("soft ping interrupt time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public soft_ping_interrupt_time As Single
    <TagField("hard ping threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public hard_ping_threshold As Single
    <TagField("hard ping interrupt time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public hard_ping_interrupt_time As Single
    <TagField("hard death threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public hard_death_threshold As Single
    <TagField("feign death threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public feign_death_threshold As Single
    <TagField("feign death time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public feign_death_time As Single
    <TagField("distance of evade anim:world units", 1, TagFieldAttribute.FieldType.Float1)> Public distance_of_evade_anim As Single
    <TagField("distance of dive anim:world units", 1, TagFieldAttribute.FieldType.Float1)> Public distance_of_dive_anim As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
    <TagField("stunned movement threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public stunned_movement_threshold As Single
    <TagField("feign death chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public feign_death_chance As Single
    <TagField("feign repeat chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public feign_repeat_chance As Single
    <TagField("spawned actor", 16, TagFieldAttribute.FieldType.TagReference)> Public spawned_actor As New TAG_REFERENCE
    ''' <summary>
    ''' Short2 holds two 2-byte values, 4 bytes in all.
    ''' </summary>
    <TagField("spawned actor count", 2, TagFieldAttribute.FieldType.Short2)> Public spawned_actor_count As Short()
    <TagField("spawned velocity", 1, TagFieldAttribute.FieldType.Float1)> Public spawned_velocity As Single
    <TagField("aiming velocity maximum:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public aiming_velocity_maximum As Single
    <TagField("aiming acceleration maximum:degrees per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public aiming_acceleration_maximum As Single
    <TagField("casual aiming modifier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public casual_aiming_modifier As Single
    <TagField("looking velocity maximum:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public looking_velocity_maximum As Single
    <TagField("looking acceleration maximum:degrees per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public looking_acceleration_maximum As Single
    ''' <summary>
    ''' After these 8 bytes of padding the header reaches 640.
    ''' </summary>
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()
    <TagField("AI vehicle radius", 1, TagFieldAttribute.FieldType.Float1)> Public AI_vehicle_radius As Single
    <TagField("AI danger radius", 1, TagFieldAttribute.FieldType.Float1)> Public AI_danger_radius As Single
    <TagField("melee damage", 16, TagFieldAttribute.FieldType.TagReference)> Public melee_damage As New TAG_REFERENCE
    ''' <summary>
    ''' This is a 2-byte index where 0 is medium, 1 small and 2 large, so an unset field, being 0,
    ''' reads as medium.
    ''' </summary>
    <TagField("motion sensor blip size", 1, TagFieldAttribute.FieldType.Enum)> Public motion_sensor_blip_size As Short
    '0.medium
    '1.small
    '2.large
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()
    ''' <summary>
    ''' With padding_8 and this 12-byte run the header reaches 680 before the HUD interfaces block.
    ''' </summary>
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_9 As Byte()

#Region "NEW_HUD_INTERFACES_BLOCK"
    ''' <summary>
    ''' Each entry is 48 bytes: a 16-byte reference and 32 of padding.
    ''' SEATS_BLOCK.UNIT_HUD_INTERFACE_BLOCK has the same layout but is a separate type.
    ''' </summary>
    Public Class NEW_HUD_INTERFACES_BLOCK
        <TagField("unit hud interface", 16, TagFieldAttribute.FieldType.TagReference)> Public unit_hud_interface As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()

    End Class
    ''' <summary>
    ''' This field counts 12 toward the header, which reaches 692 after it.
    ''' </summary>
    <TagField("NEW HUD INTERFACES", 48, TagFieldAttribute.FieldType.Block)> Public new_hud_interfaces As List(Of NEW_HUD_INTERFACES_BLOCK)

#End Region

#Region "dialogue_variants_block"
    ''' <summary>
    ''' Each entry is 24 bytes: a 2-byte variant number, 2 and 4 bytes of padding, then the 16-byte
    ''' dialogue reference.
    ''' </summary>
    Public Class DIALOGUE_VARIANTS_BLOCK
        <TagField("variant number", 1, TagFieldAttribute.FieldType.Short1)> Public variant_number As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("dialogue", 16, TagFieldAttribute.FieldType.TagReference)> Public dialogue As New TAG_REFERENCE
    End Class
    <TagField("dialogue variants", 24, TagFieldAttribute.FieldType.Block)> Public dialogue_variants As List(Of DIALOGUE_VARIANTS_BLOCK)

#End Region
    '--------------------------------------------------------------------------------------------------------------------------------------------
    <TagField("grenade velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public grenade_velocity As Single
    ''' <summary>
    ''' The index is 0 for frag and 1 for plasma, and grenade_count beside it is a plain 2-byte
    ''' count.
    ''' </summary>
    <TagField("grenade type", 1, TagFieldAttribute.FieldType.Enum)> Public grenade_type As Short
    '0.frag
    '1.plasma
    <TagField("grenade count", 1, TagFieldAttribute.FieldType.Short1)> Public grenade_count As Short
    ''' <summary>
    ''' After this padding the header is at 716, and the three remaining block fields add 36 to
    ''' reach 752.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_10 As Byte()
    '--------------------------------------------------------------------------------------------------------------------------------------------
#Region "powered_seats_block"
    ''' <summary>
    ''' Each entry is 68 bytes: 4 of padding, two 4-byte times and 56 of padding.
    ''' </summary>
    Public Class POWERED_SEATS_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("driver powerup time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public driver_powerup_time As Single
        <TagField("driver powerdown time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public driver_powerdown_time As Single
        <TagField("", 56, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    End Class
    <TagField("powered seats", 68, TagFieldAttribute.FieldType.Block)> Public powered_seats As List(Of POWERED_SEATS_BLOCK)
#End Region
    '--------------------------------------------------------------------------------------------------------------------------------------------
#Region "weapons_block"
    ''' <summary>
    ''' Each entry is 36 bytes: a 16-byte weapon reference and 20 of padding.
    ''' </summary>
    Public Class WEAPONS_BLOCK
        <TagField("weapon^", 16, TagFieldAttribute.FieldType.TagReference)> Public weapon As New TAG_REFERENCE
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    <TagField("weapons", 36, TagFieldAttribute.FieldType.Block)> Public weapons As List(Of WEAPONS_BLOCK)
#End Region
    '--------------------------------------------------------------------------------------------------------------------------------------------
#Region "seats_block"
    ''' <summary>
    ''' A seat entry is 284 bytes: 4 flags, 32 label, 32 marker, 32 padding, 24 acceleration and
    ''' padding, 8 rates, 64 camera strings, 12 pitch, 24 for two block fields, 8 padding and index,
    ''' 8 yaw limits, 16 reference and 20 padding.
    ''' </summary>
    Public Class SEATS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        ' (invincible)
        ' (allows weapons)
        ' (third person camera)
        ' (locked when vehicle is)
        ' (invisible)
        ' (allows exit under cover)
        ' (yaw-pitch from marker)
        ' (no yaw-pitch bounds)
        ' (no implicit death by fall)
        ' (cannot be petted)
        ' (do not respect garbage collection)
        ' (compute world-up from position)
        ' (use marker instead of root node)
        <TagField("label", 32, TagFieldAttribute.FieldType.String)> Public label As String
        <TagField("marker name^", 32, TagFieldAttribute.FieldType.String)> Public marker_name As String
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        ''' <summary>
        ''' This per-seat field copies the unit-level shape of three Singles followed by 12 bytes of
        ''' padding.
        ''' </summary>
        <TagField("acceleration scale", 3, TagFieldAttribute.FieldType.Float3)> Public acceleration_scale As Single()
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("yaw rate:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public yaw_rate As Single
        <TagField("pitch rate:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_rate As Single

        <TagField("camera marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_marker_name As String
        <TagField("camera submerged marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_submerged_marker_name As String
        <TagField("pitch auto-level", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_auto As Single
        <TagField("pitch range", 2, TagFieldAttribute.FieldType.Float2)> Public pitch_range As Single()
        ''' <summary>
        ''' The type is qualified with SEATS_BLOCK so it uses the seat's own nested class rather
        ''' than the unit-level one of the same name; it takes 12 bytes of the entry.
        ''' </summary>
        <TagField("camera tracks", 28, TagFieldAttribute.FieldType.Block)> Public camera_tracks As List(Of SEATS_BLOCK.CAMERA_TRACKS_BLOCK)
        ''' <summary>
        ''' The nested entries are 48 bytes each, and the field takes 12 bytes of the seat entry.
        ''' </summary>
        <TagField("unit hud interface", 48, TagFieldAttribute.FieldType.Block)> Public unit_hud_interface As List(Of SEATS_BLOCK.UNIT_HUD_INTERFACE_BLOCK)
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
        <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
        '--------------------------------------------------------------------------------------------------------------------------------------------
#Region "camera_tracks_block"
        Public Class CAMERA_TRACKS_BLOCK
            <TagField("track", 16, TagFieldAttribute.FieldType.TagReference)> Public track As New TAG_REFERENCE
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        End Class
#End Region
        '--------------------------------------------------------------------------------------------------------------------------------------------
#Region "unit_hud_interface_block"
        Public Class UNIT_HUD_INTERFACE_BLOCK
            <TagField("unit hud interface", 16, TagFieldAttribute.FieldType.TagReference)> Public unit_hud_interface As New TAG_REFERENCE
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        End Class
#End Region
        '--------------------------------------------------------------------------------------------------------------------------------------------
        <TagField("yaw minimum", 1, TagFieldAttribute.FieldType.Float1)> Public yaw_minimum As Single
        ''' <summary>
        ''' yaw_minimum, yaw_maximum, built and padding_4 are declared after the nested classes yet
        ''' still belong to each seat entry, making up its last 44 bytes (4+4+16+20).
        ''' </summary>
        <TagField("yaw maximum", 1, TagFieldAttribute.FieldType.Float1)> Public yaw_maximum As Single
        <TagField("built-in gunner", 16, TagFieldAttribute.FieldType.TagReference)> Public built As New TAG_REFERENCE
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    End Class
    ''' <summary>
    ''' This is the last header field; its 12 bytes bring the total to exactly 752, and its 284 must
    ''' match SEATS_BLOCK's summed widths.
    ''' </summary>
    <TagField("seats", 284, TagFieldAttribute.FieldType.Block)> Public seats As List(Of SEATS_BLOCK)
#End Region
End Class
