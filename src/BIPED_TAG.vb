''' <summary>
''' Describes the binary layout of a "biped" tag as an ordered list of public fields. Each field
''' carries a TagField attribute that gives its label, a number and a field kind. For padding,
''' strings, tag references and Block fields the number is a byte size, and for Float1, Float2,
''' Float3 and Short2 it is an element count. Nested classes describe the records of each
''' variable-length block, and each Block field's number equals that record's byte size. Adding the
''' sizes in declaration order gives each field's offset, and the total is HeaderLength. Adding,
''' removing or resizing any field therefore moves every field after it.
''' </summary>
<Tag("biped", "bipd", "unit", "obje", 3, 1268)>
Public Class BIPED_TAG : Inherits HaloTag
    ''' <summary>
    ''' The Tag attribute on the class repeats these six values as literals: extension, FourCC,
    ''' parent and grandparent FourCC, version and header length. Changing a constant here without
    ''' the same change there leaves the two out of step.
    ''' </summary>
    Public Const Extension As String = "biped"
    Public Const FourCC As String = "bipd"
    Public Const ParentFourCC As String = "unit"
    Public Const GrandParentFourCC As String = "obje"
    Public Const Version As Short = 3
    ''' <summary>
    ''' Sum of all top-level field sizes. Tag references count 16, Float3 12, Float2 8, Float1,
    ''' DWordFlags, Int1 and Short2 4, and Enum, Short1 and WordFlags 2. Padding and strings count
    ''' their stated bytes, and each Block field counts 12. The running total reaches 380 after
    ''' predicted_resources, 752 after seats and 1268 after contact_points.
    ''' </summary>
    Public Const HeaderLength As Integer = 1268

    ''' <summary>
    ''' Padding fields have empty labels, and their attribute number is a byte count (2 here). The
    ''' arrays are declared without a size, so each is Nothing until something assigns it.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' WordFlags is a 2-byte slot, which matches the Short. The later flags_1 and flags_2 are
    ''' DWordFlags and are held as 4-byte Integers.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    ''' <summary>
    ''' Text after the colon in a label is a unit, here world units, or elsewhere a range such as
    ''' [0,+inf] or [0,1]. Nothing in this class checks a value against that range.
    ''' </summary>
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
    ''' <summary>
    ''' For Float3 the 3 is an element count: three Singles, 12 bytes. Padding and tag reference
    ''' numbers such as 40 and 16 are byte counts instead. The array starts as Nothing and needs
    ''' three elements to fill its slot.
    ''' </summary>
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset() As Single
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset() As Single
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' Each tag reference takes 16 bytes. Unlike the arrays, lists and strings, it is created with
    ''' New when the instance is built, so it is never Nothing on a fresh object.
    ''' </summary>
    <TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As New TAG_REFERENCE
    <TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As New TAG_REFERENCE
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_model As New TAG_REFERENCE
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
    <TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)> Public modifier_shader As New TAG_REFERENCE
    <TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public creation_effect As New TAG_REFERENCE
    ''' <summary>
    ''' With this 84-byte padding the running offset reaches 260. The next field,
    ''' render_bounding_radius, then starts there.
    ''' </summary>
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte

    <TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public render_bounding_radius As Single
    ''' <summary>
    ''' Four 2-byte enums labelled A in to D in. The same labels come back twice more as A_in_1 to
    ''' D_in_1 and A_in_2 to D_in_2, because Visual Basic needs distinct field names even when the
    ''' labels match.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in As Short

    <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
    <TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Short

    ''' <summary>
    ''' One attachment record is 72 bytes: 16 for the reference, 32 for the marker, three 2-byte
    ''' enums, then 2 and 16 bytes of padding. This matches the 72 on the attachments field.
    ''' </summary>
    Public Class ATTACHMENTS_BLOCK
        ''' <summary>
        ''' The brackets let the keyword Type serve as a field name. The label keeps its trailing
        ''' caret exactly as written.
        ''' </summary>
        <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public [type] As New TAG_REFERENCE
        ''' <summary>
        ''' A String field fills a fixed 32-byte slot in the record total, whatever length the .NET
        ''' string has.
        ''' </summary>
        <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String
        <TagField("primary scale", 1, TagFieldAttribute.FieldType.Enum)> Public primary_scale As Short
        <TagField("secondary scale", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_scale As Short
        <TagField("change color", 1, TagFieldAttribute.FieldType.Enum)> Public change_color As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    End Class
    ''' <summary>
    ''' One widget record is 32 bytes: a 16-byte reference and 16 bytes of padding.
    ''' </summary>
    Public Class WIDGETS_BLOCK
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)> Public reference As New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' One function record adds to 360 bytes. The first 28 bytes are flags and period (4 each),
    ''' four 2-byte enums, and three 4-byte floats. Six 2-byte values bring it to 40, bounds to 48,
    ''' and padding of 4 and 2 to 54. turn_off_with makes 56 and scale_by 60. Padding of 252 and 16
    ''' reaches 328, and the 32-byte usage string makes 360.
    ''' </summary>
    Public Class FUNCTIONS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_period_by As Short
        ''' <summary>
        ''' The leading underscore keeps the name off the keyword Function. The label stays plain
        ''' "function".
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
        ''' Float2 is two Singles, 8 bytes, so the array needs two elements.
        ''' </summary>
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bounds() As Single
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)> Public turn_off_with As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)> Public scale_by As Single
        ''' <summary>
        ''' These 252 and 16 bytes of padding take up 268 of the record's 360 bytes. They must keep
        ''' their sizes or usage moves off offset 328.
        ''' </summary>
        <TagField("", 252, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("usage", 32, TagFieldAttribute.FieldType.String)> Public usage As String
    End Class

    ''' <summary>
    ''' A Block number is the size of one record, not an item count; the item count is however many
    ''' entries the list holds. The three lists start as Nothing, and in this record each Block
    ''' field counts 12 bytes toward HeaderLength.
    ''' </summary>
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)

    ''' <summary>
    ''' A change-color record is 44 bytes. Its own fields give 2+2+4+12+12 = 32, and the nested
    ''' permutations Block field adds the other 12. This worked number shows a Block field inside a
    ''' record counts 12 bytes too.
    ''' </summary>
    Public Class CHANGE_COLORS_BLOCK
        <TagField("darken by", 1, TagFieldAttribute.FieldType.Enum)> Public darken_by As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_by As Short
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Integer
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound() As Single
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound() As Single
        ''' <summary>
        ''' A permutation record is 28 bytes: a 4-byte weight and two 12-byte Float3 color bounds.
        ''' </summary>
        Public Class PERMUTATIONS_BLOCK
            <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single
            <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound() As Single
            <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound() As Single
        End Class
        <TagField("permutations", 28, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)
    End Class

    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)
    ''' <summary>
    ''' A predicted-resource record is 8 bytes. The 2-byte type and resource_index come first, then
    ''' tag_index, which Int1 maps to a 4-byte Integer.
    ''' </summary>
    Public Class PREDICTED_RESOURCES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public [type] As Short
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Short
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Integer
    End Class
    ''' <summary>
    ''' The running offset is 380 after this Block field. flags_1 starts there.
    ''' </summary>
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
    ''' <summary>
    ''' The suffix _1 sets this field apart from flags above. This one is a 4-byte DWordFlags held
    ''' as Integer, where the earlier flags is a 2-byte WordFlags.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Integer

    <TagField("default team", 1, TagFieldAttribute.FieldType.Enum)> Public default_team As Short
    <TagField("constant sound volume", 1, TagFieldAttribute.FieldType.Enum)> Public constant_sound_volume As Short
    <TagField("rider damage fraction:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public rider_damage_fraction As Single
    <TagField("integrated light toggle", 16, TagFieldAttribute.FieldType.TagReference)> Public integrated_light_toggle As New TAG_REFERENCE
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in_1 As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in_1 As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in_1 As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in_1 As Short
    <TagField("camera field of view:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public camera_field_of_view As Single
    <TagField("camera stiffness", 1, TagFieldAttribute.FieldType.Float1)> Public camera_stiffness As Single
    ''' <summary>
    ''' Same 32-byte string slot as the attachment marker; the label gives its own unit text.
    ''' </summary>
    <TagField("camera marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_marker_name As String
    <TagField("camera submerged marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_submerged_marker_name As String
    <TagField("pitch auto-level", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_auto As Single
    ''' <summary>
    ''' Two Singles, 8 bytes, so the array needs two elements.
    ''' </summary>
    <TagField("pitch range", 2, TagFieldAttribute.FieldType.Float2)> Public pitch_range() As Single
    ''' <summary>
    ''' A 28-byte record: a 16-byte track reference plus 12 bytes of padding. SEATS_BLOCK declares a
    ''' class with the same name and layout, but the two are separate nested types, so their lists
    ''' cannot be swapped.
    ''' </summary>
    Public Class CAMERA_TRACKS_BLOCK
        <TagField("track", 16, TagFieldAttribute.FieldType.TagReference)> Public track As New TAG_REFERENCE
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class
    <TagField("camera tracks", 28, TagFieldAttribute.FieldType.Block)> Public camera_tracks As List(Of CAMERA_TRACKS_BLOCK)

    ''' <summary>
    ''' Three Singles, 12 bytes, followed by 12 bytes of padding that keep the ping thresholds at
    ''' their offsets.
    ''' </summary>
    <TagField("seat acceleration scale", 3, TagFieldAttribute.FieldType.Float3)> Public seat_acceleration_scale() As Single
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    ''' <summary>
    ''' The [0,1] ranges on these threshold and chance fields are label text only. Stored values are
    ''' not clamped here.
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
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    <TagField("stunned movement threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public stunned_movement_threshold As Single
    <TagField("feign death chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public feign_death_chance As Single
    <TagField("feign repeat chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public feign_repeat_chance As Single
    <TagField("spawned actor", 16, TagFieldAttribute.FieldType.TagReference)> Public spawned_actor As New TAG_REFERENCE
    ''' <summary>
    ''' Short2 is two Shorts, 4 bytes, so the array needs two elements.
    ''' </summary>
    <TagField("spawned actor count", 2, TagFieldAttribute.FieldType.Short2)> Public spawned_actor_count() As Short
    <TagField("spawned velocity", 1, TagFieldAttribute.FieldType.Float1)> Public spawned_velocity As Single
    <TagField("aiming velocity maximum:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public aiming_velocity_maximum As Single
    <TagField("aiming acceleration maximum:degrees per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public aiming_acceleration_maximum As Single
    <TagField("casual aiming modifier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public casual_aiming_modifier As Single
    <TagField("looking velocity maximum:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public looking_velocity_maximum As Single
    <TagField("looking acceleration maximum:degrees per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public looking_acceleration_maximum As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    <TagField("AI vehicle radius", 1, TagFieldAttribute.FieldType.Float1)> Public AI_vehicle_radius As Single
    <TagField("AI danger radius", 1, TagFieldAttribute.FieldType.Float1)> Public AI_danger_radius As Single
    <TagField("melee damage", 16, TagFieldAttribute.FieldType.TagReference)> Public melee_damage As New TAG_REFERENCE
    <TagField("motion sensor blip size", 1, TagFieldAttribute.FieldType.Enum)> Public motion_sensor_blip_size As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    ''' <summary>
    ''' Two padding runs, 2 and 12 bytes, sit back to back here, bringing the running offset to 680
    ''' before the next Block field.
    ''' </summary>
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    ''' <summary>
    ''' A 48-byte record: a 16-byte reference and 32 bytes of padding. UNIT_HUD_INTERFACE_BLOCK
    ''' inside SEATS_BLOCK has the same shape but is a different type.
    ''' </summary>
    Public Class NEW_HUD_INTERFACES_BLOCK
        <TagField("unit hud interface", 16, TagFieldAttribute.FieldType.TagReference)> Public unit_hud_interface As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class
    ''' <summary>
    ''' The upper-case label is kept as written. The field name uses lower case.
    ''' </summary>
    <TagField("NEW HUD INTERFACES", 48, TagFieldAttribute.FieldType.Block)> Public new_hud_interfaces As List(Of NEW_HUD_INTERFACES_BLOCK)

    ''' <summary>
    ''' A 24-byte record: a 2-byte variant number, padding of 2 and 4 bytes, then a 16-byte dialogue
    ''' reference.
    ''' </summary>
    Public Class DIALOGUE_VARIANTS_BLOCK
        <TagField("variant number", 1, TagFieldAttribute.FieldType.Short1)> Public variant_number As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("dialogue", 16, TagFieldAttribute.FieldType.TagReference)> Public dialogue As New TAG_REFERENCE
    End Class
    <TagField("dialogue variants", 24, TagFieldAttribute.FieldType.Block)> Public dialogue_variants As List(Of DIALOGUE_VARIANTS_BLOCK)

    <TagField("grenade velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public grenade_velocity As Single
    <TagField("grenade type", 1, TagFieldAttribute.FieldType.Enum)> Public grenade_type As Short
    <TagField("grenade count", 1, TagFieldAttribute.FieldType.Short1)> Public grenade_count As Short
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte

    ''' <summary>
    ''' A 68-byte record: 4 bytes of padding, two 4-byte times, then 56 bytes of padding.
    ''' </summary>
    Public Class POWERED_SEATS_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("driver powerup time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public driver_powerup_time As Single
        <TagField("driver powerdown time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public driver_powerdown_time As Single
        <TagField("", 56, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    End Class
    <TagField("powered seats", 68, TagFieldAttribute.FieldType.Block)> Public powered_seats As List(Of POWERED_SEATS_BLOCK)

    ''' <summary>
    ''' A 36-byte record: a 16-byte weapon reference plus 20 bytes of padding.
    ''' </summary>
    Public Class WEAPONS_BLOCK
        <TagField("weapon^", 16, TagFieldAttribute.FieldType.TagReference)> Public weapon As New TAG_REFERENCE
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class
    <TagField("weapons", 36, TagFieldAttribute.FieldType.Block)> Public weapons As List(Of WEAPONS_BLOCK)

    ''' <summary>
    ''' A seat record adds to 284 bytes. Flags and two strings give 68, padding and
    ''' acceleration_scale 112, more padding and the two rates 132. Two camera strings give 196,
    ''' pitch values 208, and two nested Block fields 232. Padding, hud index, padding and the yaw
    ''' limits give 248, the gunner reference 264, and the final padding 284.
    ''' </summary>
    Public Class SEATS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("label", 32, TagFieldAttribute.FieldType.String)> Public label As String
        <TagField("marker name^", 32, TagFieldAttribute.FieldType.String)> Public marker_name As String
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("acceleration scale", 3, TagFieldAttribute.FieldType.Float3)> Public acceleration_scale() As Single
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("yaw rate:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public yaw_rate As Single
        <TagField("pitch rate:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_rate As Single
        <TagField("camera marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_marker_name As String
        <TagField("camera submerged marker name", 32, TagFieldAttribute.FieldType.String)> Public camera_submerged_marker_name As String
        <TagField("pitch auto-level", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_auto As Single
        <TagField("pitch range", 2, TagFieldAttribute.FieldType.Float2)> Public pitch_range() As Single
        Public Class CAMERA_TRACKS_BLOCK
            <TagField("track", 16, TagFieldAttribute.FieldType.TagReference)> Public track As New TAG_REFERENCE
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        End Class
        ''' <summary>
        ''' Inside the seat record this nested Block field takes 12 bytes, like the one after it.
        ''' </summary>
        <TagField("camera tracks", 28, TagFieldAttribute.FieldType.Block)> Public camera_tracks As List(Of CAMERA_TRACKS_BLOCK)

        Public Class UNIT_HUD_INTERFACE_BLOCK
            <TagField("unit hud interface", 16, TagFieldAttribute.FieldType.TagReference)> Public unit_hud_interface As New TAG_REFERENCE
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        End Class
        <TagField("unit hud interface", 48, TagFieldAttribute.FieldType.Block)> Public unit_hud_interface As List(Of UNIT_HUD_INTERFACE_BLOCK)

        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("yaw minimum", 1, TagFieldAttribute.FieldType.Float1)> Public yaw_minimum As Single
        <TagField("yaw maximum", 1, TagFieldAttribute.FieldType.Float1)> Public yaw_maximum As Single
        <TagField("built-in gunner", 16, TagFieldAttribute.FieldType.TagReference)> Public built As New TAG_REFERENCE
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    End Class
    ''' <summary>
    ''' The running offset is 752 after this Block field. The fields that follow start there.
    ''' </summary>
    <TagField("seats", 284, TagFieldAttribute.FieldType.Block)> Public seats As List(Of SEATS_BLOCK)

    <TagField("moving turning speed:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public moving_turning_speed As Single
    ''' <summary>
    ''' The third flags field, named flags_2 because flags and flags_1 are taken. It is 4 bytes like
    ''' flags_1.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_2 As Integer
    <TagField("stationary turning threshold", 1, TagFieldAttribute.FieldType.Float1)> Public stationary_turning_threshold As Single
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in_2 As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in_2 As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in_2 As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in_2 As Short
    ''' <summary>
    ''' The label warns against use, yet the 16-byte slot must stay. Removing it would shift every
    ''' later field by 16 bytes and break the 1268 total.
    ''' </summary>
    <TagField("DON'T USE", 16, TagFieldAttribute.FieldType.TagReference)> Public dont_use As New TAG_REFERENCE()
    <TagField("bank angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public bank_angle As Single
    <TagField("bank apply time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public bank_apply_time As Single
    <TagField("bank decay time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public bank_decay_time As Single
    <TagField("pitch ratio", 1, TagFieldAttribute.FieldType.Float1)> Public pitch_ratio As Single
    <TagField("max velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public max_velocity As Single
    <TagField("max sidestep velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public max_sidestep_velocity As Single
    <TagField("acceleration:world units per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration As Single
    <TagField("deceleration:world units per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public deceleration As Single
    <TagField("angular velocity maximum:degrees per second", 1, TagFieldAttribute.FieldType.Float1)> Public angular_velocity_maximum As Single
    <TagField("angular acceleration maximum:degrees per second squared", 1, TagFieldAttribute.FieldType.Float1)> Public angular_acceleration_maximum As Single
    <TagField("crouch velocity modifier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public crouch_velocity_modifier As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_12() As Byte
    ''' <summary>
    ''' These slope fields are angles in degrees, and the two velocity scales carry no unit in their
    ''' labels. All are 4-byte Singles.
    ''' </summary>
    <TagField("maximum slope angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_slope_angle As Single
    <TagField("downhill falloff angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public downhill_falloff_angle As Single
    <TagField("downhill cutoff angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public downhill_cutoff_angle As Single
    <TagField("downhill velocity scale", 1, TagFieldAttribute.FieldType.Float1)> Public downhill_velocity_scale As Single
    <TagField("uphill falloff angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public uphill_falloff_angle As Single
    <TagField("uphill cutoff angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public uphill_cutoff_angle As Single
    <TagField("uphill velocity scale", 1, TagFieldAttribute.FieldType.Float1)> Public uphill_velocity_scale As Single
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_13() As Byte
    <TagField("footsteps", 16, TagFieldAttribute.FieldType.TagReference)> Public footsteps As New TAG_REFERENCE
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_14() As Byte
    <TagField("jump velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public jump_velocity As Single
    ''' <summary>
    ''' With 28 bytes of padding after jump_velocity the offset reaches 980. The landing times and
    ''' velocities start there.
    ''' </summary>
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_15() As Byte
    <TagField("maximum soft landing time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_soft_landing_time As Single
    <TagField("maximum hard landing time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_hard_landing_time As Single
    <TagField("minimum soft landing velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_soft_landing_velocity As Single
    <TagField("minimum hard landing velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_hard_landing_velocity As Single
    <TagField("maximum hard landing velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_hard_landing_velocity As Single
    <TagField("death hard landing velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)> Public death_hard_landing_velocity As Single
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_16() As Byte
    ''' <summary>
    ''' The camera and collision heights here and below are 4-byte Singles in world units, with 24
    ''' bytes of padding between the two groups.
    ''' </summary>
    <TagField("standing camera height:world units", 1, TagFieldAttribute.FieldType.Float1)> Public standing_camera_height As Single
    <TagField("crouching camera height:world units", 1, TagFieldAttribute.FieldType.Float1)> Public crouching_camera_height As Single
    <TagField("crouch transition time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public crouch_transition_time As Single
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_17() As Byte
    <TagField("standing collision height:world units", 1, TagFieldAttribute.FieldType.Float1)> Public standing_collision_height As Single
    <TagField("crouching collision height:world units", 1, TagFieldAttribute.FieldType.Float1)> Public crouching_collision_height As Single
    <TagField("collision radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public collision_radius As Single
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_18() As Byte
    <TagField("autoaim width:world units", 1, TagFieldAttribute.FieldType.Float1)> Public autoaim_width As Single
    ''' <summary>
    ''' This 140-byte padding ends at offset 1256. That leaves exactly 12 bytes for the
    ''' contact_points Block field, completing HeaderLength.
    ''' </summary>
    <TagField("", 140, TagFieldAttribute.FieldType.Padding)> Public padding_19() As Byte

    ''' <summary>
    ''' A 64-byte record: 32 bytes of padding, then a 32-byte marker name.
    ''' </summary>
    Public Class CONTACT_POINTS_BLOCK
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("marker name^", 32, TagFieldAttribute.FieldType.String)> Public marker_name As String
    End Class
    ''' <summary>
    ''' The label holds a description after the # sign. As the last field, this Block field's 12
    ''' bytes bring the total from 1256 to 1268.
    ''' </summary>
    <TagField("contact points#these are the points where the biped touches the ground", 64, TagFieldAttribute.FieldType.Block)> Public contact_points As List(Of CONTACT_POINTS_BLOCK)

    ''' <summary>
    ''' The parameterless constructor does no work of its own, so only the field initializers run.
    ''' The New TAG_REFERENCE fields are created, while every list, array and string stays Nothing.
    ''' Code that builds a biped from scratch has to allocate each of them, for example
    ''' bounding_offset with three elements and pitch_range with two.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
