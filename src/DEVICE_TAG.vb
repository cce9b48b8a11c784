''' <summary>
''' Declares the on-disk layout of a device tag, the parent that device_control extends, as ordered
''' public fields with TagField attributes for label, count or byte size, and kind. The fields form
''' two runs: the object part ending with the predicted resources block at offset 380, then 276
''' bytes of device fields ending at the 656-byte header length. DEVICE_CONTROL_TAG declares all of
''' these fields again unchanged before its own, so edits here must be mirrored there to keep the
''' layouts matching. Nested classes describe single block entries.
''' </summary>
<Tag("device", "devi", "obje", "????", 1S, 656)> Public Class DEVICE_TAG : Inherits HaloTag
	Public Const Extension As String = "device"
	Public Const FourCC As String = "devi"
	Public Const ParentFourCC As String = "obje"
	''' <summary>
	''' Holds four question marks in the slot where DEVICE_CONTROL_TAG holds obje, one step further
	''' up its chain. The same text is passed to the Tag attribute.
	''' </summary>
	Public Const GrandParentFourCC As String = "????"
	Public Const Version As Short = 1
	''' <summary>
	''' 380 bytes of object fields, with each block field counted as 12, plus
	''' 4+24+8+96+4+8+16+4+84+28 = 276 bytes of device fields.
	''' </summary>
	Public Const HeaderLength As Integer = 656

	<TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()

	''' <summary>
	''' A 16-bit WordFlags. The later field with the same label, flags_1, is a 32-bit DWordFlags.
	''' </summary>
	<TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Int16

	<TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
	<TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset As Single()
	<TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset As Single()

	<TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single

	<TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()

	''' <summary>
	''' Each TagReference takes 16 bytes and is created with New, so it exists on a new instance.
	''' The arrays and lists do not exist until something assigns them.
	''' </summary>
	<TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As New TAG_REFERENCE
	<TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As New TAG_REFERENCE

	<TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()

	<TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_model As New TAG_REFERENCE
	<TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
	<TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)> Public modifier_shader As New TAG_REFERENCE
	<TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public creation_effect As New TAG_REFERENCE

	''' <summary>
	''' Byte count. These 84 bytes take the layout from offset 176 to 260, before the render radius
	''' and the four 16-bit enums.
	''' </summary>
	<TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()

	<TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public render_bounding_radius As Single

	<TagField("A in", 1, TagFieldAttribute.FieldType.[Enum])> Public A_in As Int16
	<TagField("B in", 1, TagFieldAttribute.FieldType.[Enum])> Public B_in As Int16
	<TagField("C in", 1, TagFieldAttribute.FieldType.[Enum])> Public C_in As Int16
	<TagField("D in", 1, TagFieldAttribute.FieldType.[Enum])> Public D_in As Int16

	<TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()

	<TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Int16
	<TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Int16

	''' <summary>
	''' The size argument is one entry's length, which each nested class's fields add up to. The
	''' five block fields themselves take 12 bytes apiece, 60 in all, ending the object part at 380.
	''' </summary>
	<TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)
	<TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)
	<TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)
	<TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)
	<TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)

	''' <summary>
	''' The device part starts at 380. Its flags are 32 bits wide, against 16 for the object part's
	''' flags.
	''' </summary>
	<TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Int32

	''' <summary>
	''' Six singles, 24 bytes. The :seconds suffix only labels the unit; no conversion happens here.
	''' </summary>
	<TagField("power transition time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public power_transition_time As Single
	<TagField("power acceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public power_acceleration_time As Single
	<TagField("position transition time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public position_transition_time As Single
	<TagField("position acceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public position_acceleration_time As Single
	<TagField("depowered position transition time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public depowered_position_transition_time As Single
	<TagField("depowered position acceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public depowered_position_acceleration_time As Single

	<TagField("A in", 1, TagFieldAttribute.FieldType.[Enum])> Public A_in_1 As Int16
	<TagField("B in", 1, TagFieldAttribute.FieldType.[Enum])> Public B_in_1 As Int16
	<TagField("C in", 1, TagFieldAttribute.FieldType.[Enum])> Public C_in_1 As Int16
	<TagField("D in", 1, TagFieldAttribute.FieldType.[Enum])> Public D_in_1 As Int16

	''' <summary>
	''' Six 16-byte references, offsets 416 to 512.
	''' </summary>
	<TagField("open (up)", 16, TagFieldAttribute.FieldType.TagReference)> Public open As New TAG_REFERENCE
	<TagField("close (down)", 16, TagFieldAttribute.FieldType.TagReference)> Public close As New TAG_REFERENCE
	<TagField("opened", 16, TagFieldAttribute.FieldType.TagReference)> Public opened As New TAG_REFERENCE
	<TagField("closed", 16, TagFieldAttribute.FieldType.TagReference)> Public closed As New TAG_REFERENCE
	<TagField("depowered", 16, TagFieldAttribute.FieldType.TagReference)> Public depowered As New TAG_REFERENCE
	<TagField("repowered", 16, TagFieldAttribute.FieldType.TagReference)> Public repowered As New TAG_REFERENCE

	<TagField("delay time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public delay_time As Single

	<TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()

	<TagField("delay effect", 16, TagFieldAttribute.FieldType.TagReference)> Public delay_effect As New TAG_REFERENCE
	<TagField("automatic activation radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public automatic_activation_radius As Single

	<TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()

	''' <summary>
	''' The header ends at 628+28 = 656. DEVICE_CONTROL_TAG places its control fields starting at
	''' this offset.
	''' </summary>
	<TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()

	Public Class ATTACHMENTS_BLOCK
		<TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public [type] As New TAG_REFERENCE
		<TagField("marker", 32, TagFieldAttribute.FieldType.[String])> Public marker As String

		<TagField("primary scale", 1, TagFieldAttribute.FieldType.[Enum])> Public primary_scale As Int16
		<TagField("secondary scale", 1, TagFieldAttribute.FieldType.[Enum])> Public secondary_scale As Int16
		<TagField("change color", 1, TagFieldAttribute.FieldType.[Enum])> Public change_color As Int16

		<TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
		<TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
	End Class

	Public Class WIDGETS_BLOCK
		<TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)> Public reference As New TAG_REFERENCE
		<TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
	End Class

	''' <summary>
	''' The fields total 360 bytes: 60 bytes of values, then 252+16 of padding, and finally the
	''' 32-byte usage string.
	''' </summary>
	Public Class FUNCTIONS_BLOCK
		<TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Int32

		<TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single
		<TagField("scale period by", 1, TagFieldAttribute.FieldType.[Enum])> Public scale_period_by As Int16

		<TagField("function", 1, TagFieldAttribute.FieldType.[Enum])> Public _function As Int16
		<TagField("scale function by", 1, TagFieldAttribute.FieldType.[Enum])> Public scale_function_by As Int16

		<TagField("wobble function", 1, TagFieldAttribute.FieldType.[Enum])> Public wobble_function As Int16
		<TagField("wobble period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_period As Single
		<TagField("wobble magnitude:percent", 1, TagFieldAttribute.FieldType.Float1)> Public wobble_magnitude As Single

		<TagField("square wave threshold", 1, TagFieldAttribute.FieldType.Float1)> Public square_wave_threshold As Single
		<TagField("step count", 1, TagFieldAttribute.FieldType.Short1)> Public step_count As Int16
		<TagField("map to", 1, TagFieldAttribute.FieldType.[Enum])> Public map_to As Int16
		<TagField("sawtooth count", 1, TagFieldAttribute.FieldType.Short1)> Public sawtooth_count As Int16

		<TagField("add", 1, TagFieldAttribute.FieldType.[Enum])> Public _add As Int16
		<TagField("scale result by", 1, TagFieldAttribute.FieldType.[Enum])> Public scale_result_by As Int16

		<TagField("bounds mode", 1, TagFieldAttribute.FieldType.[Enum])> Public bounds_mode As Int16
		<TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bounds As Single()
		<TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
		<TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()

		<TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)> Public turn_off_with As Int16
		<TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)> Public scale_by As Single

		<TagField("", 252, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
		<TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()

		<TagField("usage", 32, TagFieldAttribute.FieldType.[String])> Public usage As String
	End Class
	''' <summary>
	''' 2+2+4+12+12 = 32 bytes of values, plus 12 for the permutations block field, gives the
	''' declared 44.
	''' </summary>
	Public Class CHANGE_COLORS_BLOCK
		<TagField("darken by", 1, TagFieldAttribute.FieldType.[Enum])> Public darken_by As Int16
		<TagField("scale by", 1, TagFieldAttribute.FieldType.[Enum])> Public scale_by As Int16

		<TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Int32

		<TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
		<TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()

		<TagField("permutations", 28, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)
		Public Class PERMUTATIONS_BLOCK
			<TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single
			<TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
			<TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()
		End Class
	End Class
	''' <summary>
	''' 2+2+4 = 8 bytes, matching the size on predicted resources.
	''' </summary>
	Public Class PREDICTED_RESOURCES_BLOCK
		<TagField("type", 1, TagFieldAttribute.FieldType.[Enum])> Public [type] As Int16
		<TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Int16

		<TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Int32
	End Class
End Class
