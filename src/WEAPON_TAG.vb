' Describes the byte layout of a weapon tag as a flat list of annotated public fields. Each
' TagField attribute gives a label, a count or byte size, and a field kind. Nested classes
' describe one element of each variable-length block, and a block class may hold its own block, as
' MAGAZINES_BLOCK holds q entries. The class holds only data, and its fields are sized so that
' they add up to HeaderLength. Each block class adds up to the element size given where that block
' is referenced.
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
''' <summary>
''' The attribute arguments repeat the Extension, FourCC, ParentFourCC, GrandParentFourCC, Version
''' and HeaderLength constants below, in the same order. Changing one without the other leaves the
''' attribute and the constants describing different layouts.
''' </summary>
<Tag("weapon", "weap", "item", "obje", 2S, 1288)>
Public Class WEAPON_TAG
Inherits HaloTag
    ''' <summary>
    ''' Count 2 bytes per WordFlags, Short1 or Enum field, 4 per Float1, DWordFlags or Int1, 8 per
    ''' Float2, 12 per Float3 and 12 per Block field, and take the stated size for Padding, String
    ''' and TagReference. On that count the fields from padding through triggers sum to exactly
    ''' 1288. The byte offsets given in later comments are running totals on this count.
    ''' </summary>
    Public Const Extension As String = "weapon", FourCC As String = "weap", ParentFourCC As String = "item" , GrandParentFourCC As String = "obje", Version As Int16 = 2, HeaderLength As Integer = 1288
    ''' <summary>
    ''' Padding arrays are declared without a length. The attribute's second argument, here 2, is
    ''' the only record of how many bytes the gap spans, and that count is part of the 1288 total.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte 
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Int16 
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single 
    ''' <summary>
    ''' For Float2 and Float3 fields the second argument counts Singles rather than bytes, so
    ''' bounding_offset takes 3 × 4 = 12 bytes. The array itself is left Nothing here.
    ''' </summary>
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset() As Single 
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset() As Single 
    ''' <summary>
    ''' The [0,+inf] after the colon is the allowed range, and it exists only in the label text. The
    ''' same holds for every [0,1] label further down.
    ''' </summary>
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single 
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte 
    ''' <summary>
    ''' Tag references take 16 bytes each, and they are the only fields created up front. Block
    ''' lists, arrays and strings all start as Nothing.
    ''' </summary>
    <TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte 
    <TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_model As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)> Public modifier_shader As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public creation_effect As TAG_REFERENCE = New TAG_REFERENCE()
    ''' <summary>
    ''' This 84-byte gap spans bytes 176 to 259, so render_bounding_radius starts at byte 260.
    ''' </summary>
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte 
    <TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public render_bounding_radius As Single 
    ''' <summary>
    ''' The four A in to D in enums appear three times in the tag: here, as the _1 set and as the _2
    ''' set. The labels repeat, so only the numeric suffix on the field name tells the sets apart.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in As Int16 
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in As Int16 
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in As Int16 
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in As Int16 
    <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte 
    <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Int16 
    <TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Int16 
    ''' <summary>
    ''' A Block field takes 12 bytes in its parent, while the attribute size is the length of one
    ''' element. Here 72 matches ATTACHMENTS_BLOCK, since 16 + 32 + 2 + 2 + 2 + 2 + 16 = 72. The
    ''' attachments field begins at byte 320.
    ''' </summary>
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)
    ''' <summary>
    ''' At 360 bytes per entry this is the largest element size in the file. Most of it comes from
    ''' the 252- and 16-byte gaps inside FUNCTIONS_BLOCK.
    ''' </summary>
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)
    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)
    ''' <summary>
    ''' This has the same label and element layout as predicted_resources_1 near the end, but each
    ''' list uses its own element class.
    ''' </summary>
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
    ''' <summary>
    ''' This is a second flags field. As DWordFlags it takes 4 bytes, unlike the 2-byte WordFlags
    ''' flags at the top, and it starts at byte 380.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Int32 
    <TagField("message index", 1, TagFieldAttribute.FieldType.Short1)> Public message_index As Int16 
    <TagField("sort order", 1, TagFieldAttribute.FieldType.Short1)> Public sort_order As Int16 
    <TagField("scale", 1, TagFieldAttribute.FieldType.Float1)> Public scale As Single 
    <TagField("hud message value scale", 1, TagFieldAttribute.FieldType.Short1)> Public hud_message_value_scale As Int16 
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte 
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte 
    ''' <summary>
    ''' The _1 set of A in to D in follows the 2- and 16-byte gaps and occupies bytes 412 to 419.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in_1 As Int16 
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in_1 As Int16 
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in_1 As Int16 
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in_1 As Int16 
    ''' <summary>
    ''' At 164 bytes this is the widest gap in the fixed part. It ends at byte 583, so
    ''' material_effects starts at 584.
    ''' </summary>
    <TagField("", 164, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte 
    <TagField("material effects", 16, TagFieldAttribute.FieldType.TagReference)> Public material_effects As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("collision sound", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_sound As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("", 120, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte 
    ''' <summary>
    ''' A Float2 with count 2 holds two Singles, or 8 bytes. magnification_range and
    ''' rounds_per_second use the same pattern, as do error_1, error_angle and bounds.
    ''' </summary>
    <TagField("detonation delay:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public detonation_delay() As Single 
    <TagField("detonating effect", 16, TagFieldAttribute.FieldType.TagReference)> Public detonating_effect As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("detonation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public detonation_effect As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_2 As Int32 
    ''' <summary>
    ''' The 32 is the byte width of the label slot, which sits at bytes 780 to 811. marker and usage
    ''' in the block classes use the same 32-byte width.
    ''' </summary>
    <TagField("label", 32, TagFieldAttribute.FieldType.String)> Public label As String 
    ''' <summary>
    ''' Enum fields are stored as Int16, so secondary_trigger_mode and the _2 set each hold a
    ''' numeric index whose meanings are not defined in this file.
    ''' </summary>
    <TagField("secondary trigger mode", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_trigger_mode As Int16 
    <TagField("maximum alternate shots loaded", 1, TagFieldAttribute.FieldType.Short1)> Public maximum_alternate_shots_loaded As Int16 
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in_2 As Int16 
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in_2 As Int16 
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in_2 As Int16 
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in_2 As Int16 
    <TagField("ready time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public ready_time As Single 
    <TagField("ready effect", 16, TagFieldAttribute.FieldType.TagReference)> Public ready_effect As TAG_REFERENCE = New TAG_REFERENCE()
    ''' <summary>
    ''' The six heat values from here on take 4 bytes each, 24 in all, and occupy bytes 844 to 867.
    ''' </summary>
    <TagField("heat recovery threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public heat_recovery_threshold As Single 
    <TagField("overheated threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public overheated_threshold As Single 
    <TagField("heat detonation threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public heat_detonation_threshold As Single 
    <TagField("heat detonation fraction:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public heat_detonation_fraction As Single 
    <TagField("heat loss per second:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public heat_loss_per_second As Single 
    <TagField("heat illumination:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public heat_illumination As Single 
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte 
    <TagField("overheated", 16, TagFieldAttribute.FieldType.TagReference)> Public overheated As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("detonation", 16, TagFieldAttribute.FieldType.TagReference)> Public detonation As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("player melee damage", 16, TagFieldAttribute.FieldType.TagReference)> Public player_melee_damage As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("player melee response", 16, TagFieldAttribute.FieldType.TagReference)> Public player_melee_response As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte 
    <TagField("actor firing parameters", 16, TagFieldAttribute.FieldType.TagReference)> Public actor_firing_parameters_1 As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("near reticle range:world units", 1, TagFieldAttribute.FieldType.Float1)> Public near_reticle_range As Single 
    <TagField("far reticle range:world units", 1, TagFieldAttribute.FieldType.Float1)> Public far_reticle_range As Single 
    <TagField("intersection reticle range", 1, TagFieldAttribute.FieldType.Float1)> Public intersection_reticle_range As Single 
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte 
    <TagField("magnification levels", 1, TagFieldAttribute.FieldType.Short1)> Public magnification_levels As Int16 
    <TagField("magnification range", 2, TagFieldAttribute.FieldType.Float2)> Public magnification_range() As Single 
    <TagField("autoaim angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public autoaim_angle As Single 
    <TagField("autoaim range:world units", 1, TagFieldAttribute.FieldType.Float1)> Public autoaim_range As Single 
    <TagField("magnetism angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public magnetism_angle As Single 
    <TagField("magnetism range:world units", 1, TagFieldAttribute.FieldType.Float1)> Public magnetism_range As Single 
    <TagField("deviation angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public deviation_angle As Single 
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_12() As Byte 
    <TagField("movement penalized", 1, TagFieldAttribute.FieldType.Enum)> Public movement_penalized As Int16 
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_13() As Byte 
    <TagField("forward movement penalty", 1, TagFieldAttribute.FieldType.Float1)> Public forward_movement_penalty As Single 
    <TagField("sideways movement penalty", 1, TagFieldAttribute.FieldType.Float1)> Public sideways_movement_penalty As Single 
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_14() As Byte 
    <TagField("minimum target range", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_target_range As Single 
    <TagField("looking time modifier", 1, TagFieldAttribute.FieldType.Float1)> Public looking_time_modifier As Single 
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_15() As Byte 
    ''' <summary>
    ''' The four light power fields share one stem with numeric suffixes, so the labels are what
    ''' separate them. light_power and light_power_2 are the power-on time and effect; light_power_1
    ''' and light_power_3 are the power-off time and effect.
    ''' </summary>
    <TagField("light power-on time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public light_power As Single 
    <TagField("light power-off time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public light_power_1 As Single 
    <TagField("light power-on effect", 16, TagFieldAttribute.FieldType.TagReference)> Public light_power_2 As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("light power-off effect", 16, TagFieldAttribute.FieldType.TagReference)> Public light_power_3 As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("age heat recovery penalty", 1, TagFieldAttribute.FieldType.Float1)> Public age_heat_recovery_penalty As Single 
    <TagField("age rate of fire penalty", 1, TagFieldAttribute.FieldType.Float1)> Public age_rate_of_fire_penalty As Single 
    <TagField("age misfire start:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public age_misfire_start As Single 
    <TagField("age misfire chance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public age_misfire_chance As Single 
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_16() As Byte 
    <TagField("first person model", 16, TagFieldAttribute.FieldType.TagReference)> Public first_person_model As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("first person animations", 16, TagFieldAttribute.FieldType.TagReference)> Public first_person_animations As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_17() As Byte 
    <TagField("hud interface", 16, TagFieldAttribute.FieldType.TagReference)> Public hud_interface As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("pickup sound", 16, TagFieldAttribute.FieldType.TagReference)> Public pickup_sound As TAG_REFERENCE = New TAG_REFERENCE()
    ''' <summary>
    ''' zoom_1 is labelled zoom-in sound and zoom_2 is labelled zoom-out sound.
    ''' </summary>
    <TagField("zoom-in sound", 16, TagFieldAttribute.FieldType.TagReference)> Public zoom_1 As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("zoom-out sound", 16, TagFieldAttribute.FieldType.TagReference)> Public zoom_2 As TAG_REFERENCE = New TAG_REFERENCE()
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_18() As Byte 
    <TagField("active camo ding", 1, TagFieldAttribute.FieldType.Float1)> Public active_camo_ding As Single 
    <TagField("active camo regrowth rate", 1, TagFieldAttribute.FieldType.Float1)> Public active_camo_regrowth_rate As Single 
    ''' <summary>
    ''' Two gaps of 12 and 2 bytes sit back to back from 1236 to 1249. Together they place
    ''' weapon_type at bytes 1250 to 1251.
    ''' </summary>
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_19() As Byte 
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_20() As Byte 
    <TagField("weapon type", 1, TagFieldAttribute.FieldType.Enum)> Public weapon_type As Int16 
    ''' <summary>
    ''' The last three blocks take the final 36 bytes, 1252 to 1287, which brings the total to
    ''' HeaderLength 1288.
    ''' </summary>
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources_1 As List(Of PREDICTED_RESOURCES_1_BLOCK)
    ''' <summary>
    ''' The size 112 matches MAGAZINES_BLOCK. That is 4 + 8 for flags and round counts, 8 padding, 4
    ''' + 2 + 2 for reload, 4 for chamber time and 8 + 16 padding. Two references add 32, then come
    ''' 12 padding and 12 for its own magazines block.
    ''' </summary>
    <TagField("magazines", 112, TagFieldAttribute.FieldType.Block)> Public magazines As List(Of MAGAZINES_BLOCK)
    ''' <summary>
    ''' The size 276 matches TRIGGERS_BLOCK, whose last field is its own 12-byte firing_effects
    ''' block.
    ''' </summary>
    <TagField("triggers", 276, TagFieldAttribute.FieldType.Block)> Public triggers As List(Of TRIGGERS_BLOCK)

    ''' <summary>
    ''' One attachment entry of 72 bytes. On the running count, type is at 0 to 15 and marker at 16
    ''' to 47. The three Int16 enums follow at 48 to 53, then 18 bytes of padding.
    ''' </summary>
    Public Class ATTACHMENTS_BLOCK
        <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public type As TAG_REFERENCE = New TAG_REFERENCE()
        <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String 
        <TagField("primary scale", 1, TagFieldAttribute.FieldType.Enum)> Public primary_scale As Int16 
        <TagField("secondary scale", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_scale As Int16 
        <TagField("change color", 1, TagFieldAttribute.FieldType.Enum)> Public change_color As Int16 
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte 
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte 
    End Class
    ''' <summary>
    ''' A widget entry is a 16-byte reference followed by 16 bytes of padding, giving the 32 used by
    ''' the widgets field.
    ''' </summary>
    Public Class WIDGETS_BLOCK
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)> Public reference As TAG_REFERENCE = New TAG_REFERENCE()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte 
    End Class
    ''' <summary>
    ''' One function entry. The named fields before the large gap take 60 bytes. The 252- and
    ''' 16-byte gaps and the 32-byte usage string bring it to 360.
    ''' </summary>
    Public Class FUNCTIONS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Int32 
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single 
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_period_by As Int16 
        ''' <summary>
        ''' _function carries a leading underscore because Function is a Visual Basic keyword. _add
        ''' below uses the same prefix.
        ''' </summary>
        <TagField("function", 1, TagFieldAttribute.FieldType.Enum)> Public _function As Int16 
        <TagField("scale function by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_function_by As Int16 
        <TagField("wobble function", 1, TagFieldAttribute.FieldType.Enum)> Public wobble_function As Int16 
        <TagField("wobble period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_period As Single 
        <TagField("wobble magnitude:percent", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_magnitude As Single 
        <TagField("square wave threshold", 1, TagFieldAttribute.FieldType.Float1)> Public square_wave_threshold As Single 
        <TagField("step count", 1, TagFieldAttribute.FieldType.Short1)> Public step_count As Int16 
        <TagField("map to", 1, TagFieldAttribute.FieldType.Enum)> Public map_to As Int16 
        <TagField("sawtooth count", 1, TagFieldAttribute.FieldType.Short1)> Public sawtooth_count As Int16 
        <TagField("add", 1, TagFieldAttribute.FieldType.Enum)> Public _add As Int16 
        <TagField("scale result by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_result_by As Int16 
        <TagField("bounds mode", 1, TagFieldAttribute.FieldType.Enum)> Public bounds_mode As Int16 
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bounds() As Single 
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte 
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte 
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)> Public turn_off_with As Int16 
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)> Public scale_by As Single 
        <TagField("", 252, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte 
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte 
        <TagField("usage", 32, TagFieldAttribute.FieldType.String)> Public usage As String 
    End Class
    ''' <summary>
    ''' One change-color entry. Its fields take 2 + 2 + 4 + 12 + 12 = 32 bytes, and the permutations
    ''' block adds 12 to give the 44 in the parent. This entry is one check that a nested block
    ''' takes 12 bytes.
    ''' </summary>
    Public Class CHANGE_COLORS_BLOCK
        <TagField("darken by", 1, TagFieldAttribute.FieldType.Enum)> Public darken_by As Int16 
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_by As Int16 
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Int32 
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound() As Single 
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound() As Single 
        ''' <summary>
        ''' The entry size 28 is one Single weight plus two Float3 colors: 4 + 12 + 12.
        ''' </summary>
        <TagField("permutations", 28, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)
    
        Public Class PERMUTATIONS_BLOCK
            <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single 
            <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound() As Single 
            <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound() As Single 
        End Class
    End Class
    ''' <summary>
    ''' Both predicted-resource classes are laid out as 2 + 2 + 4 = 8 bytes. The two tag_index
    ''' fields are the only Int1 fields in the file, and each takes 4 bytes.
    ''' </summary>
    Public Class PREDICTED_RESOURCES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Int16 
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Int16 
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Int32 
    End Class
    ''' <summary>
    ''' This class is identical in layout to PREDICTED_RESOURCES_BLOCK and is used only by
    ''' predicted_resources_1, so editing one class leaves the other unchanged.
    ''' </summary>
    Public Class PREDICTED_RESOURCES_1_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Int16 
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Int16 
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Int32 
    End Class
    Public Class MAGAZINES_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Int32 
        <TagField("rounds recharged:per second", 1, TagFieldAttribute.FieldType.Short1)> Public rounds_recharged As Int16 
        <TagField("rounds total initial", 1, TagFieldAttribute.FieldType.Short1)> Public rounds_total_initial As Int16 
        <TagField("rounds total maximum", 1, TagFieldAttribute.FieldType.Short1)> Public rounds_total_maximum As Int16 
        <TagField("rounds loaded maximum", 1, TagFieldAttribute.FieldType.Short1)> Public rounds_loaded_maximum As Int16 
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte 
        <TagField("reload time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public reload_time As Single 
        <TagField("rounds reloaded", 1, TagFieldAttribute.FieldType.Short1)> Public rounds_reloaded As Int16 
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte 
        <TagField("chamber time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public chamber_time As Single 
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte 
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte 
        <TagField("reloading effect", 16, TagFieldAttribute.FieldType.TagReference)> Public reloading_effect As TAG_REFERENCE = New TAG_REFERENCE()
        <TagField("chambering effect", 16, TagFieldAttribute.FieldType.TagReference)> Public chambering_effect As TAG_REFERENCE = New TAG_REFERENCE()
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte 
        ''' <summary>
        ''' This block is nested inside each magazine entry. Its 12 bytes close MAGAZINES_BLOCK at
        ''' 112, and each of its elements is a 28-byte q.
        ''' </summary>
        <TagField("magazines", 28, TagFieldAttribute.FieldType.Block)> Public magazines As List(Of q)
    
        ''' <summary>
        ''' A q entry holds 2 bytes of rounds, a 10-byte gap and a 16-byte equipment reference: 2 +
        ''' 10 + 16 = 28.
        ''' </summary>
        Public Class q
            <TagField("rounds", 1, TagFieldAttribute.FieldType.Short1)> Public rounds As Int16 
            <TagField("", 10, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte 
            <TagField("equipment", 16, TagFieldAttribute.FieldType.TagReference)> Public equipment As TAG_REFERENCE = New TAG_REFERENCE()
        End Class
    End Class
    ''' <summary>
    ''' One trigger entry. The acceleration and deceleration time labels each appear twice, so the
    ''' second pair is suffixed _1. The first pair sits at bytes 12 to 19 and the second at 56 to
    ''' 63.
    ''' </summary>
    Public Class TRIGGERS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Int32 
        <TagField("rounds per second", 2, TagFieldAttribute.FieldType.Float2)> Public rounds_per_second() As Single 
        <TagField("acceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_time As Single 
        <TagField("deceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public deceleration_time As Single 
        <TagField("blurred rate of fire", 1, TagFieldAttribute.FieldType.Float1)> Public blurred_rate_of_fire As Single 
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte 
        <TagField("magazine", 1, TagFieldAttribute.FieldType.Short1)> Public magazine As Int16 
        <TagField("rounds per shot", 1, TagFieldAttribute.FieldType.Short1)> Public rounds_per_shot As Int16 
        <TagField("minimum rounds loaded", 1, TagFieldAttribute.FieldType.Short1)> Public minimum_rounds_loaded As Int16 
        <TagField("rounds between tracers", 1, TagFieldAttribute.FieldType.Short1)> Public rounds_between_tracers As Int16 
        <TagField("", 6, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte 
        <TagField("firing noise", 1, TagFieldAttribute.FieldType.Enum)> Public firing_noise As Int16 
        <TagField("error", 2, TagFieldAttribute.FieldType.Float2)> Public error_1() As Single 
        <TagField("acceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_time_1 As Single 
        <TagField("deceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public deceleration_time_1 As Single 
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte 
        <TagField("charging time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public charging_time As Single 
        <TagField("charged time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public charged_time As Single 
        <TagField("overcharged action", 1, TagFieldAttribute.FieldType.Enum)> Public overcharged_action As Int16 
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte 
        <TagField("charged illumination:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public charged_illumination As Single 
        <TagField("spew time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public spew_time As Single 
        <TagField("charging effect", 16, TagFieldAttribute.FieldType.TagReference)> Public charging_effect As TAG_REFERENCE = New TAG_REFERENCE()
        <TagField("distribution function", 1, TagFieldAttribute.FieldType.Enum)> Public distribution_function As Int16 
        <TagField("projectiles per shot", 1, TagFieldAttribute.FieldType.Short1)> Public projectiles_per_shot As Int16 
        <TagField("distribution angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public distribution_angle As Single 
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte 
        <TagField("minimum error:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_error As Single 
        <TagField("error angle:degrees", 2, TagFieldAttribute.FieldType.Float2)> Public error_angle() As Single 
        <TagField("first person offset:world units", 3, TagFieldAttribute.FieldType.Float3)> Public first_person_offset() As Single 
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte 
        ''' <summary>
        ''' The trigger's projectile reference occupies bytes 148 to 163 of the entry.
        ''' </summary>
        <TagField("projectile", 16, TagFieldAttribute.FieldType.TagReference)> Public projectile_1 As TAG_REFERENCE = New TAG_REFERENCE()
        <TagField("ejection port recovery time", 1, TagFieldAttribute.FieldType.Float1)> Public ejection_port_recovery_time As Single 
        <TagField("illumination recovery time", 1, TagFieldAttribute.FieldType.Float1)> Public illumination_recovery_time As Single 
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte 
        <TagField("heat generated per round:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public heat_generated_per_round As Single 
        <TagField("age generated per round:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public age_generated_per_round As Single 
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte 
        <TagField("overload time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public overload_time As Single 
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte 
        ''' <summary>
        ''' Three gaps of 8, 32 and 24 bytes run from 200 to 263. That leaves 264 to 275 for
        ''' firing_effects, reaching the 276-byte entry size.
        ''' </summary>
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte 
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte 
        ''' <summary>
        ''' The text after # is a descriptive sentence rather than part of the field name. Each
        ''' firing effect element is 132 bytes.
        ''' </summary>
        <TagField("firing effects#firing effects determine what happens when this trigger is fired", 132, TagFieldAttribute.FieldType.Block)> Public firing_effects As List(Of FIRING_EFFECTS_BLOCK)
    
        ''' <summary>
        ''' Two Int16 shot-count bounds and a 32-byte gap take 36 bytes, and six 16-byte references
        ''' take 96, giving 132.
        ''' </summary>
        Public Class FIRING_EFFECTS_BLOCK
            <TagField("shot count lower bound", 1, TagFieldAttribute.FieldType.Short1)> Public shot_count_lower_bound As Int16 
            <TagField("shot count upper bound", 1, TagFieldAttribute.FieldType.Short1)> Public shot_count_upper_bound As Int16 
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte 
            <TagField("firing effect^", 16, TagFieldAttribute.FieldType.TagReference)> Public firing_effect As TAG_REFERENCE = New TAG_REFERENCE()
            <TagField("misfire effect", 16, TagFieldAttribute.FieldType.TagReference)> Public misfire_effect As TAG_REFERENCE = New TAG_REFERENCE()
            <TagField("empty effect", 16, TagFieldAttribute.FieldType.TagReference)> Public empty_effect As TAG_REFERENCE = New TAG_REFERENCE()
            <TagField("firing damage", 16, TagFieldAttribute.FieldType.TagReference)> Public firing_damage As TAG_REFERENCE = New TAG_REFERENCE()
            <TagField("misfire damage", 16, TagFieldAttribute.FieldType.TagReference)> Public misfire_damage As TAG_REFERENCE = New TAG_REFERENCE()
            <TagField("empty damage", 16, TagFieldAttribute.FieldType.TagReference)> Public empty_damage As TAG_REFERENCE = New TAG_REFERENCE()
        End Class
    End Class
End Class
