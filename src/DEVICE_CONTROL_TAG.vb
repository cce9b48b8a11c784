''' <summary>
''' Declares the on-disk layout of a device_control tag as ordered public fields. Each field carries
''' a TagField attribute giving its label, its element count or byte size, and its kind, and the Tag
''' attribute repeats the constants. The fields fall into three runs: the object part ending with
''' the predicted resources block, the device part that DEVICE_TAG also declares, and 136 bytes of
''' control fields. Nested classes describe one entry of each block, and the parent's Block
''' attribute holds that entry size. Nothing here reads or writes bytes; the class only records
''' layout.
''' </summary>
<Tag("device_control", "ctrl", "devi", "obje", 1S, 792)> Public Class DEVICE_CONTROL_TAG : Inherits HaloTag
	Public Const Extension As String = "device_control"
	Public Const FourCC As String = "ctrl"
	Public Const ParentFourCC As String = "devi"
	Public Const GrandParentFourCC As String = "obje"
	Public Const Version As Short = 1
	''' <summary>
	''' Equals the declared field sizes summed in order, with each block field counted as 12 bytes.
	''' The object part comes to 380 and the device part brings the total to 656. The control part
	''' then adds 2+2+4+80+48 = 136 for 792. Adding, removing or resizing a field breaks this sum
	''' unless this value and the Tag attribute change with it.
	''' </summary>
	Public Const HeaderLength As Integer = 792

	''' <summary>
	''' Padding sizes are byte counts. The Byte() and Single() fields are declared without an
	''' instance, so they stay Nothing until something assigns them.
	''' </summary>
	<TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()

	''' <summary>
	''' Two fields share the label flags: this one is a 16-bit WordFlags in the object part, and
	''' flags_1 is a 32-bit DWordFlags in the device part. Only the field name tells them apart.
	''' </summary>
	<TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Int16

	''' <summary>
	''' For Float1, Float2 and Float3 the second argument is a count of singles, so they take 4, 8
	''' and 12 bytes. Text after the colon in a label gives units or a range such as [0,+inf]; this
	''' class does not check it.
	''' </summary>
	<TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
	<TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset As Single()
	<TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset As Single()

	<TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single

	<TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()

	''' <summary>
	''' Every TagReference takes 16 bytes and is built with New. A freshly created instance
	''' therefore has non-Nothing references, unlike its arrays and lists.
	''' </summary>
	<TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As New TAG_REFERENCE
	<TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As New TAG_REFERENCE

	<TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()

	<TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_model As New TAG_REFERENCE
	<TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
	<TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)> Public modifier_shader As New TAG_REFERENCE
	<TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public creation_effect As New TAG_REFERENCE

	<TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()

	<TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public render_bounding_radius As Single

	''' <summary>
	''' These four 16-bit enums take 8 bytes. The device part repeats the same labels as A_in_1
	''' through D_in_1, and the suffix is all that separates the names.
	''' </summary>
	<TagField("A in", 1, TagFieldAttribute.FieldType.[Enum])> Public A_in As Int16
	<TagField("B in", 1, TagFieldAttribute.FieldType.[Enum])> Public B_in As Int16
	<TagField("C in", 1, TagFieldAttribute.FieldType.[Enum])> Public C_in As Int16
	<TagField("D in", 1, TagFieldAttribute.FieldType.[Enum])> Public D_in As Int16

	<TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()

	<TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Int16
	<TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Int16

	''' <summary>
	''' For Block fields the size is one entry's length and matches the nested class, for example
	''' 16+32+2+2+2+2+16 = 72 for attachments. In this header the five block fields take 12 bytes
	''' each, so they run from offset 320 to 380, where the object part ends.
	''' </summary>
	<TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)
	<TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)
	<TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)
	<TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)
	<TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)

	''' <summary>
	''' Offset 380, where the device part starts. From here to padding_7 the fields repeat
	''' DEVICE_TAG's from its flags_1 on, so the two copies have to stay in step.
	''' </summary>
	<TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Int32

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

	''' <summary>
	''' These 84 bytes plus the following 28 close the device part at offset 656, which is
	''' DEVICE_TAG's whole header length.
	''' </summary>
	<TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()

	<TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()

	''' <summary>
	''' The control part starts here at offset 656. The meanings of the type and triggers when
	''' values are not listed in this class.
	''' </summary>
	<TagField("type", 1, TagFieldAttribute.FieldType.[Enum])> Public [type] As Int16
	<TagField("triggers when", 1, TagFieldAttribute.FieldType.[Enum])> Public triggers_when As Int16
	<TagField("call value:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public call_value As Single

	<TagField("", 80, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()

	''' <summary>
	''' Named _on because On is a Visual Basic keyword. This reference and the two after it take 48
	''' bytes, ending at 792.
	''' </summary>
	<TagField("on", 16, TagFieldAttribute.FieldType.TagReference)> Public _on As New TAG_REFERENCE
	<TagField("off", 16, TagFieldAttribute.FieldType.TagReference)> Public off As New TAG_REFERENCE
	<TagField("deny", 16, TagFieldAttribute.FieldType.TagReference)> Public deny As New TAG_REFERENCE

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
	''' The field sizes add to the 360 declared on functions: 60 bytes of values, then 252+16 bytes
	''' of padding, then the 32-byte usage string.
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
	''' The 44 declared on change colors is 2+2+4 for the enums and flags, 12+12 for the color
	''' bounds, and 12 for the permutations block field. That last figure is the per-block size used
	''' in the header sums.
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
	''' 2+2+4 = 8 bytes, the size declared on predicted resources. The tag index is the only 32-bit
	''' integer field, of kind Int1.
	''' </summary>
	Public Class PREDICTED_RESOURCES_BLOCK
		<TagField("type", 1, TagFieldAttribute.FieldType.[Enum])> Public [type] As Int16
		<TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Int16

		<TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Int32
	End Class
End Class
