''' <summary>
''' Describes the on-disk layout of a vehicle tag as public fields, each carrying a TagField
''' attribute that gives a label, a size or count, and a field kind. Float1, Float2, Float3 and
''' Short2 use the second argument as an element count, while Padding, String and TagReference use
''' it as a byte count. Block fields hold a List of a nested class, and their argument is that
''' element's byte stride; for example, ATTACHMENTS_BLOCK is 16 + 32 + 2 + 2 + 2 + 2 + 16 = 72. If
''' each block field takes 12 bytes in its parent, the top-level sizes add up to exactly 1008, which
''' is HeaderLength &amp;H3F0. Any change to a size must therefore be balanced elsewhere to keep
''' that total.
''' </summary>
<Tag("vehicle", "vehi", "unit", "obje", 1, &H3F0)> _
Public Class VEHICLE_TAG : Inherits HaloTag
    ''' <summary>
    ''' The Tag attribute on the class repeats these six values as literals rather than referring to
    ''' the constants, so a change here must be copied there by hand or the two will disagree.
    ''' </summary>
    Public Const Extension As String = "vehicle"
    Public Const FourCC As String = "vehi"
    Public Const ParentFourCC As String = "unit"
    Public Const GrandParentFourCC As String = "obje"
    Public Const Version As Short = 1
    ''' <summary>
    ''' &amp;H3F0 is 1008. The running totals noted at the fields below are sums of the declared
    ''' sizes, with each block field counted as 12 bytes, and they end at this number.
    ''' </summary>
    Public Const HeaderLength As Integer = &H3F0

    ''' <summary>
    ''' Declarations do not create arrays or lists, so a new instance holds Nothing in every Byte(),
    ''' Single() and List field. Only the TAG_REFERENCE fields are built by New.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    ''' <summary>
    ''' Three fields share the label flags: this 2-byte WordFlags, then flags_1 and flags_2, which
    ''' are 4-byte DWordFlags. The suffixes exist because member names must be unique while TagField
    ''' labels may repeat.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    ''' <summary>
    ''' Text after the colon in a label, such as a unit or a range, is only part of the label
    ''' string. Nothing in this class converts, checks or clamps the value.
    ''' </summary>
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset As Single()
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset As Single()
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    ''' <summary>
    ''' Every TagReference declares 16 bytes. The running total is 40 before model and 72 after
    ''' animation_graph.
    ''' </summary>
    <TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As New TAG_REFERENCE
    <TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As New TAG_REFERENCE
    ''' <summary>
    ''' 40 bytes of padding take the running total from 72 to 112.
    ''' </summary>
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    <TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_model As New TAG_REFERENCE
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
    <TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)> Public modifier_shader As New TAG_REFERENCE
    <TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public creation_effect As New TAG_REFERENCE
    ''' <summary>
    ''' 84 bytes of padding take the running total from 176 to 260.
    ''' </summary>
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
    <TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public render_bounding_radius As Single
    ''' <summary>
    ''' These four 2-byte enum inputs, labeled A to D, recur twice more with the same labels as
    ''' A_in_1 to D_in_1 and A_in_2 to D_in_2.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in As Short
    ''' <summary>
    ''' 44 bytes of padding take the running total from 272 to 316.
    ''' </summary>
    <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
    <TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Short
    ''' <summary>
    ''' The five block fields from here to predicted_resources take the running total from 320 to
    ''' 380, which gives each block slot 12 bytes. The 72 is the stride of ATTACHMENTS_BLOCK.
    ''' </summary>
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)
    Public Class ATTACHMENTS_BLOCK
        ''' <summary>
        ''' The caret in labels such as type^ is literal label text and does not appear in the
        ''' member name.
        ''' </summary>
        <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public type As New TAG_REFERENCE
        ''' <summary>
        ''' String fields declare 32 bytes. This class does not check or trim the length of the
        ''' value held.
        ''' </summary>
        <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String
        <TagField("primary scale", 1, TagFieldAttribute.FieldType.Enum)> Public primary_scale As Short
        <TagField("secondary scale", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_scale As Short
        <TagField("change color", 1, TagFieldAttribute.FieldType.Enum)> Public change_color As Short
        ''' <summary>
        ''' Two separate padding runs of 2 and 16 bytes close the element and complete its 72-byte
        ''' stride.
        ''' </summary>
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    End Class
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)
    ''' <summary>
    ''' 32-byte stride: a 16-byte reference followed by 16 bytes of padding.
    ''' </summary>
    Public Class WIDGETS_BLOCK
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)> Public reference As New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    ''' <summary>
    ''' The 360-byte stride is 16 (flags, period and four enums) + 12 (three floats) + 12 (six
    ''' shorts) + 8 (bounds) + 6 (padding) + 2 (turn_off_with) + 4 (scale_by) + 268 (padding) + 32
    ''' (usage).
    ''' </summary>
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)
    Public Class FUNCTIONS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_period_by As Short
        ''' <summary>
        ''' The underscore is needed because Function is a reserved word in Visual Basic. The label
        ''' keeps the plain name.
        ''' </summary>
        <TagField("function", 1, TagFieldAttribute.FieldType.Enum)> Public _function As Short
        <TagField("scale function by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_function_by As Short
        <TagField("wobble function", 1, TagFieldAttribute.FieldType.Enum)> Public wobble_function As Short
        <TagField("wobble period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_period As Single
        <TagField("wobble magnitude:percent", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_magnitude As Single
        <TagField("square wave threshold", 1, TagFieldAttribute.FieldType.Float1)> Public square_wave_threshold As Single
        <TagField("step count", 1, TagFieldAttribute.FieldType.Short1)> Public step_count As Short
        <TagField("map to", 1, TagFieldAttribute.FieldType.Enum)> Public map_to As Short
        <TagField("sawtooth count", 1, TagFieldAttribute.FieldType.Short1)> Public sawtooth_count As Short
        <TagField("add", 1, TagFieldAttribute.FieldType.Enum)> Public _add As Short
        <TagField("scale result by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_result_by As Short
        <TagField("bounds mode", 1, TagFieldAttribute.FieldType.Enum)> Public bounds_mode As Short
        ''' <summary>
        ''' Float2 holds two Singles, 8 bytes. Nothing in this class relates these values to
        ''' bounds_mode.
        ''' </summary>
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bounds As Single()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)> Public turn_off_with As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)> Public scale_by As Single
        ''' <summary>
        ''' 252 and then 16 bytes of padding leave usage as the last 32 bytes of the 360-byte
        ''' element.
        ''' </summary>
        <TagField("", 252, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
        <TagField("usage", 32, TagFieldAttribute.FieldType.String)> Public usage As String
    End Class
    ''' <summary>
    ''' 44-byte stride: the scalar fields take 2 + 2 + 4 + 12 + 12 = 32 bytes, and the nested
    ''' permutations field takes 12. This is the same 12-byte block slot that makes the top-level
    ''' total come out at 1008.
    ''' </summary>
    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)
    Public Class CHANGE_COLORS_BLOCK
        <TagField("darken by", 1, TagFieldAttribute.FieldType.Enum)> Public darken_by As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_by As Short
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Integer
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()
        ''' <summary>
        ''' 28-byte stride: a 4-byte weight plus two Float3 colors of 12 bytes each.
        ''' </summary>
        <TagField("permutations", 28, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)
        Public Class PERMUTATIONS_BLOCK
            <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single
            <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
            <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()
        End Class
    End Class
    ''' <summary>
    ''' 8-byte stride: two shorts and one 4-byte Int1. After this block slot the running total is
    ''' 380.
    ''' </summary>
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
    Public Class PREDICTED_RESOURCES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Short
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Integer
    End Class
    ''' <summary>
    ''' This 4-byte flags field starts at running total 380. It shares its label with flags and
    ''' flags_2, which is why it has a numeric suffix.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Integer
    <TagField("default team", 1, TagFieldAttribute.FieldType.Enum)> Public default_team As Short
    <TagField("constant sound volume", 1, TagFieldAttribute.FieldType.Enum)> Public constant_sound_volume As Short
    <TagField("rider damage fraction:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public rider_damage_fraction As Single
    ''' <summary>
    ''' The running total is 392 before this reference and 408 after it.
    ''' </summary>
    <TagField("integrated light toggle", 16, TagFieldAttribute.FieldType.TagReference)> Public integrated_light_toggle As New TAG_REFERENCE
    ''' <summary>
    ''' This second run of A to D inputs has the same 8-byte shape as A_in to D_in and takes the
    ''' running total from 408 to 416.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in_1 As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in_1 As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in_1 As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in_1 As Short
    <TagField("camera field of view:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public camera_field_of_view As Single
    <TagField("camera stiffness", 1, TagFieldAttribute.FieldType.Float1)> Public camera_stiffness As Single
    ''' <summary>
    ''' This pair of 32-byte marker strings appears again, with the same labels, in every
    ''' SEATS_BLOCK element.
    ''' </summary>
    <TagField("camera marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_marker_name As String
    <TagField("camera submerged marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_submerged_marker_name As String
    ''' <summary>
    ''' The member name pitch_auto differs from its label pitch auto-level, so match by label text
    ''' when comparing with other listings.
    ''' </summary>
    <TagField("pitch auto-level", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_auto As Single
    <TagField("pitch range", 2, TagFieldAttribute.FieldType.Float2)> Public pitch_range As Single()
    ''' <summary>
    ''' This CAMERA_TRACKS_BLOCK and the one nested in SEATS_BLOCK are distinct types with the same
    ''' 28-byte layout: a 16-byte reference and 12 bytes of padding. A change to one does not affect
    ''' the other.
    ''' </summary>
    <TagField("camera tracks", 28, TagFieldAttribute.FieldType.Block)> Public camera_tracks As List(Of CAMERA_TRACKS_BLOCK)
    Public Class CAMERA_TRACKS_BLOCK
        <TagField("track", 16, TagFieldAttribute.FieldType.TagReference)> Public track As New TAG_REFERENCE
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    ''' <summary>
    ''' Float3 takes 12 bytes, and the 12 bytes of padding after it bring the running total to 536.
    ''' </summary>
    <TagField("seat acceleration scale", 3, TagFieldAttribute.FieldType.Float3)> Public seat_acceleration_scale As Single()
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()
    ''' <summary>
    ''' The [0,1] ranges on this field and on the later thresholds and chances are label text only.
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
    ''' <summary>
    ''' 4 bytes of padding take the running total from 572 to 576.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
    <TagField("stunned movement threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public stunned_movement_threshold As Single
    <TagField("feign death chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public feign_death_chance As Single
    <TagField("feign repeat chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public feign_repeat_chance As Single
    <TagField("spawned actor", 16, TagFieldAttribute.FieldType.TagReference)> Public spawned_actor As New TAG_REFERENCE
    ''' <summary>
    ''' Short2 with a count of 2 holds two 2-byte values, 4 bytes in all. The running total goes
    ''' from 604 to 608.
    ''' </summary>
    <TagField("spawned actor count", 2, TagFieldAttribute.FieldType.Short2)> Public spawned_actor_count As Short()
    <TagField("spawned velocity", 1, TagFieldAttribute.FieldType.Float1)> Public spawned_velocity As Single
    <TagField("aiming velocity maximum:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public aiming_velocity_maximum As Single
    <TagField("aiming acceleration maximum:degrees per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public aiming_acceleration_maximum As Single
    <TagField("casual aiming modifier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public casual_aiming_modifier As Single
    <TagField("looking velocity maximum:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public looking_velocity_maximum As Single
    <TagField("looking acceleration maximum:degrees per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public looking_acceleration_maximum As Single
    ''' <summary>
    ''' 8 bytes of padding take the running total from 632 to 640.
    ''' </summary>
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()
    <TagField("AI vehicle radius", 1, TagFieldAttribute.FieldType.Float1)> Public AI_vehicle_radius As Single
    <TagField("AI danger radius", 1, TagFieldAttribute.FieldType.Float1)> Public AI_danger_radius As Single
    ''' <summary>
    ''' The running total is 648 before this reference and 664 after it.
    ''' </summary>
    <TagField("melee damage", 16, TagFieldAttribute.FieldType.TagReference)> Public melee_damage As New TAG_REFERENCE
    <TagField("motion sensor blip size", 1, TagFieldAttribute.FieldType.Enum)> Public motion_sensor_blip_size As Short
    ''' <summary>
    ''' After the 2-byte blip size enum, adjacent padding runs of 2 and 12 bytes take the running
    ''' total from 666 to 680.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_9 As Byte()
    ''' <summary>
    ''' 48-byte stride: a 16-byte reference plus 32 bytes of padding, the same shape as
    ''' UNIT_HUD_INTERFACE_BLOCK inside SEATS_BLOCK.
    ''' </summary>
    <TagField("NEW HUD INTERFACES", 48, TagFieldAttribute.FieldType.Block)> Public new_hud_interfaces As List(Of NEW_HUD_INTERFACES_BLOCK)
    Public Class NEW_HUD_INTERFACES_BLOCK
        <TagField("unit hud interface", 16, TagFieldAttribute.FieldType.TagReference)> Public unit_hud_interface As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    <TagField("dialogue variants", 24, TagFieldAttribute.FieldType.Block)> Public dialogue_variants As List(Of DIALOGUE_VARIANTS_BLOCK)
    ''' <summary>
    ''' 24-byte stride: a 2-byte variant number, 6 bytes of padding in two runs, then the 16-byte
    ''' dialogue reference starting at byte 8 of the element.
    ''' </summary>
    Public Class DIALOGUE_VARIANTS_BLOCK
        <TagField("variant number", 1, TagFieldAttribute.FieldType.Short1)> Public variant_number As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("dialogue", 16, TagFieldAttribute.FieldType.TagReference)> Public dialogue As New TAG_REFERENCE
    End Class
    ''' <summary>
    ''' The running total here is 704, after the two 12-byte block slots above.
    ''' </summary>
    <TagField("grenade velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public grenade_velocity As Single
    <TagField("grenade type", 1, TagFieldAttribute.FieldType.Enum)> Public grenade_type As Short
    <TagField("grenade count", 1, TagFieldAttribute.FieldType.Short1)> Public grenade_count As Short
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_10 As Byte()
    ''' <summary>
    ''' 68-byte stride: 4 bytes of padding, two 4-byte times, then 56 bytes of padding.
    ''' </summary>
    <TagField("powered seats", 68, TagFieldAttribute.FieldType.Block)> Public powered_seats As List(Of POWERED_SEATS_BLOCK)
    Public Class POWERED_SEATS_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("driver powerup time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public driver_powerup_time As Single
        <TagField("driver powerdown time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public driver_powerdown_time As Single
        <TagField("", 56, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    End Class
    ''' <summary>
    ''' 36-byte stride: a 16-byte reference followed by 20 bytes of padding.
    ''' </summary>
    <TagField("weapons", 36, TagFieldAttribute.FieldType.Block)> Public weapons As List(Of WEAPONS_BLOCK)
    Public Class WEAPONS_BLOCK
        <TagField("weapon^", 16, TagFieldAttribute.FieldType.TagReference)> Public weapon As New TAG_REFERENCE
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    ''' <summary>
    ''' The 284-byte stride is 260 bytes of scalar, string and padding fields plus two nested block
    ''' slots of 12 bytes each. After this slot the top-level running total is 752.
    ''' </summary>
    <TagField("seats", 284, TagFieldAttribute.FieldType.Block)> Public seats As List(Of SEATS_BLOCK)
    Public Class SEATS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("label", 32, TagFieldAttribute.FieldType.String)> Public label As String
        <TagField("marker name^", 32, TagFieldAttribute.FieldType.String)> Public marker_name As String
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("acceleration scale", 3, TagFieldAttribute.FieldType.Float3)> Public acceleration_scale As Single()
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("yaw rate:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public yaw_rate As Single
        <TagField("pitch rate:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_rate As Single
        ''' <summary>
        ''' These camera fields repeat the top-level camera_marker_name through camera_tracks with
        ''' the same labels and sizes, held separately for each seat.
        ''' </summary>
        <TagField("camera marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_marker_name As String
        <TagField("camera submerged marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_submerged_marker_name As String
        <TagField("pitch auto-level", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_auto As Single
        <TagField("pitch range", 2, TagFieldAttribute.FieldType.Float2)> Public pitch_range As Single()
        <TagField("camera tracks", 28, TagFieldAttribute.FieldType.Block)> Public camera_tracks As List(Of CAMERA_TRACKS_BLOCK)
        Public Class CAMERA_TRACKS_BLOCK
            <TagField("track", 16, TagFieldAttribute.FieldType.TagReference)> Public track As New TAG_REFERENCE
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        End Class
        ''' <summary>
        ''' This nested type has the same 48-byte shape as NEW_HUD_INTERFACES_BLOCK but is a
        ''' separate class.
        ''' </summary>
        <TagField("unit hud interface", 48, TagFieldAttribute.FieldType.Block)> Public unit_hud_interface As List(Of UNIT_HUD_INTERFACE_BLOCK)
        Public Class UNIT_HUD_INTERFACE_BLOCK
            <TagField("unit hud interface", 16, TagFieldAttribute.FieldType.TagReference)> Public unit_hud_interface As New TAG_REFERENCE
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        End Class
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
        <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
        <TagField("yaw minimum", 1, TagFieldAttribute.FieldType.Float1)> Public yaw_minimum As Single
        <TagField("yaw maximum", 1, TagFieldAttribute.FieldType.Float1)> Public yaw_maximum As Single
        ''' <summary>
        ''' The member name built differs from its label built-in gunner, and the label carries the
        ''' full text.
        ''' </summary>
        <TagField("built-in gunner", 16, TagFieldAttribute.FieldType.TagReference)> Public built As New TAG_REFERENCE
        ''' <summary>
        ''' These 20 bytes of padding end the element at exactly 284 bytes. Resizing any field in
        ''' this class needs the same change to the 284 on the seats field.
        ''' </summary>
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    End Class
    ''' <summary>
    ''' This third flags field is 4 bytes and starts at running total 752. The fields from here to
    ''' effect add up to 256 bytes.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_2 As Integer
    ''' <summary>
    ''' This 2-byte enum is followed by 2 bytes of padding, which puts the next float at running
    ''' total 760.
    ''' </summary>
    <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_11 As Byte()
    <TagField("maximum forward speed", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_forward_speed As Single
    <TagField("maximum reverse speed", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_reverse_speed As Single
    <TagField("speed acceleration", 1, TagFieldAttribute.FieldType.Float1)> Public speed_acceleration As Single
    <TagField("speed deceleration", 1, TagFieldAttribute.FieldType.Float1)> Public speed_deceleration As Single
    <TagField("maximum left turn", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_left_turn As Single
    ''' <summary>
    ''' The label says this value is negative, but nothing here checks the sign.
    ''' </summary>
    <TagField("maximum right turn (negative)", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_right_turn As Single
    <TagField("wheel circumference", 1, TagFieldAttribute.FieldType.Float1)> Public wheel_circumference As Single
    <TagField("turn rate", 1, TagFieldAttribute.FieldType.Float1)> Public turn_rate As Single
    <TagField("blur speed", 1, TagFieldAttribute.FieldType.Float1)> Public blur_speed As Single
    ''' <summary>
    ''' This third run of A to D inputs takes the running total from 796 to 804.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in_2 As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in_2 As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in_2 As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in_2 As Short
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_12 As Byte()
    <TagField("maximum left slide", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_left_slide As Single
    <TagField("maximum right slide", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_right_slide As Single
    <TagField("slide acceleration", 1, TagFieldAttribute.FieldType.Float1)> Public slide_acceleration As Single
    <TagField("slide deceleration", 1, TagFieldAttribute.FieldType.Float1)> Public slide_deceleration As Single
    <TagField("minimum flipping angular velocity", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_flipping_angular_velocity As Single
    <TagField("maximum flipping angular velocity", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_flipping_angular_velocity As Single
    ''' <summary>
    ''' 24 bytes of padding take the running total from 840 to 864. Another 24 follow the fixed gun
    ''' angles, from 872 to 896.
    ''' </summary>
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_13 As Byte()
    <TagField("fixed gun yaw", 1, TagFieldAttribute.FieldType.Float1)> Public fixed_gun_yaw As Single
    <TagField("fixed gun pitch", 1, TagFieldAttribute.FieldType.Float1)> Public fixed_gun_pitch As Single
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_14 As Byte()
    <TagField("ai sideslip distance", 1, TagFieldAttribute.FieldType.Float1)> Public ai_sideslip_distance As Single
    <TagField("ai destination radius", 1, TagFieldAttribute.FieldType.Float1)> Public ai_destination_radius As Single
    <TagField("ai avoidance distance", 1, TagFieldAttribute.FieldType.Float1)> Public ai_avoidance_distance As Single
    <TagField("ai pathfinding radius", 1, TagFieldAttribute.FieldType.Float1)> Public ai_pathfinding_radius As Single
    <TagField("ai charge repeat timeout", 1, TagFieldAttribute.FieldType.Float1)> Public ai_charge_repeat_timeout As Single
    <TagField("ai strafing abort range", 1, TagFieldAttribute.FieldType.Float1)> Public ai_strafing_abort_range As Single
    ''' <summary>
    ''' Float2 holds two Singles, taking the running total from 920 to 928.
    ''' </summary>
    <TagField("ai oversteering bounds", 2, TagFieldAttribute.FieldType.Float2)> Public ai_oversteering_bounds As Single()
    <TagField("ai steering maximum", 1, TagFieldAttribute.FieldType.Float1)> Public ai_steering_maximum As Single
    <TagField("ai throttle maximum", 1, TagFieldAttribute.FieldType.Float1)> Public ai_throttle_maximum As Single
    ''' <summary>
    ''' The member name ai_move differs from its label ai move-position time.
    ''' </summary>
    <TagField("ai move-position time", 1, TagFieldAttribute.FieldType.Float1)> Public ai_move As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_15 As Byte()
    ''' <summary>
    ''' The last four 16-byte references run from 944 to 1008.
    ''' </summary>
    <TagField("suspension sound", 16, TagFieldAttribute.FieldType.TagReference)> Public suspension_sound As New TAG_REFERENCE
    <TagField("crash sound", 16, TagFieldAttribute.FieldType.TagReference)> Public crash_sound As New TAG_REFERENCE
    <TagField("material effects", 16, TagFieldAttribute.FieldType.TagReference)> Public material_effects As New TAG_REFERENCE
    ''' <summary>
    ''' This is the last field. Its end at running total 1008 is where the layout reaches
    ''' HeaderLength.
    ''' </summary>
    <TagField("effect", 16, TagFieldAttribute.FieldType.TagReference)> Public effect As New TAG_REFERENCE
End Class
