''' <summary>
''' Describes the layout of the "device_light_fixture" tag ("lifi", with parent "devi" and
''' grandparent "obje") as a HaloTag subclass that holds no logic, only constants and attributed
''' fields. Each field's TagField attribute gives a label, a size and a field kind. Each Block field
''' is paired with a nested *_BLOCK class that describes one entry of that list, and the block's
''' size equals that entry's byte total. The fixed fields, with 12 bytes for each of the five block
''' fields, add up to the 720-byte HeaderLength. The last 64 bytes are padding.
''' </summary>
<Tag("device_light_fixture", "lifi", "devi", "obje", 1, 720)> Public Class DEVICE_LIGHT_FIXTURE_TAG
    Inherits HaloTag
    ''' <summary>
    ''' The six constants repeat the six Tag attribute arguments in the same order, so a change to
    ''' one must be mirrored in the other or the two will disagree.
    ''' </summary>
    Public Const [Extension] As String = "device_light_fixture"
    Public Const [FourCC] As String = "lifi"
    Public Const [ParentFourCC] As String = "devi"
    Public Const [GrandParentFourCC] As String = "obje"
    Public Const [Version] As Short = 1
    ''' <summary>
    ''' The non-block fields add up to 660 bytes, which leaves 60 of the 720 for the five block
    ''' fields, 12 each. A change-colors entry likewise spends 12 bytes on its nested permutations
    ''' list.
    ''' </summary>
    Public Const [HeaderLength] As Integer = 720

    ''' <summary>
    ''' The second attribute argument counts bytes for Padding, String, TagReference and Block
    ''' fields and counts values for numeric fields. So this padding is 2 bytes, while the Float3
    ''' fields below hold 3 Singles (12 bytes). Byte(), Single() and List fields start as Nothing
    ''' until assigned.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    ''' <summary>
    ''' WordFlags is held in a signed 16-bit Short, so a set top bit reads as a negative number. The
    ''' later DWordFlags fields use Int32.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset As Single()
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset As Single()
    ''' <summary>
    ''' Text after the colon in a label gives units or an allowed range. Here it says the scale
    ''' should be zero or more, though nothing in this class enforces that.
    ''' </summary>
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    ''' <summary>
    ''' Each TagReference takes 16 bytes and is created with New, so unlike the arrays and lists it
    ''' is never Nothing on a fresh instance.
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
    ''' These four Enum values are kept as Shorts. The same four labels return later as A_in_1
    ''' through D_in_1, since VB members need distinct names.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in As Short
    <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
    <TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Short
    ''' <summary>
    ''' An attachments entry is 72 bytes: a 16-byte reference, a 32-byte marker, three 2-byte enums,
    ''' then 2 and 16 bytes of padding.
    ''' </summary>
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)

    Public Class ATTACHMENTS_BLOCK
        <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public type As New TAG_REFERENCE
        ''' <summary>
        ''' The marker string has 32 bytes reserved in each entry.
        ''' </summary>
        <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String
        <TagField("primary scale", 1, TagFieldAttribute.FieldType.Enum)> Public primary_scale As Short
        <TagField("secondary scale", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_scale As Short
        <TagField("change color", 1, TagFieldAttribute.FieldType.Enum)> Public change_color As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    End Class
    ''' <summary>
    ''' A widgets entry is 32 bytes: a 16-byte reference plus 16 bytes of padding.
    ''' </summary>
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)

    Public Class WIDGETS_BLOCK
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)> Public reference As New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class

    ''' <summary>
    ''' A functions entry is 360 bytes. The fields from flags through bounds take 48, padding adds
    ''' 6, turn off with and scale by bring it to 60, then 252 + 16 bytes of padding and the 32-byte
    ''' usage string reach 360.
    ''' </summary>
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)

    Public Class FUNCTIONS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Int32
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_period_by As Short
        ''' <summary>
        ''' The member is _function and a later one is _add, while their labels keep the plain words
        ''' "function" and "add".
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
        ''' bounds holds two Singles (8 bytes), a pair whose use depends on bounds mode.
        ''' </summary>
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bounds As Single()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)> Public turn_off_with As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)> Public scale_by As Single
        <TagField("", 252, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
        <TagField("usage", 32, TagFieldAttribute.FieldType.String)> Public usage As String
    End Class

    ''' <summary>
    ''' A change-colors entry is 44 bytes: 2 + 2 + 4 + 12 + 12 = 32 bytes of fields plus 12 for the
    ''' nested permutations list.
    ''' </summary>
    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)

    Public Class CHANGE_COLORS_BLOCK
        <TagField("darken by", 1, TagFieldAttribute.FieldType.Enum)> Public darken_by As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_by As Short
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Int32
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()
        ''' <summary>
        ''' Each change-colors entry owns its own permutations list, whose entries are 28 bytes: a
        ''' 4-byte weight and two 12-byte colors.
        ''' </summary>
        <TagField("permutations", 28, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)

        Public Class PERMUTATIONS_BLOCK
            <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single
            <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
            <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()
        End Class
    End Class

    ''' <summary>
    ''' A predicted-resources entry is 8 bytes: two Shorts and one Int32.
    ''' </summary>
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)

    Public Class PREDICTED_RESOURCES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Short
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Int32
    End Class
    ''' <summary>
    ''' This is the second "flags" label, so the member is flags_1. Unlike the 16-bit flags at the
    ''' top, it is a 32-bit DWordFlags.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Int32
    <TagField("power transition time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public power_transition_time As Single
    <TagField("power acceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public power_acceleration_time As Single
    <TagField("position transition time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public position_transition_time As Single
    <TagField("position acceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public position_acceleration_time As Single
    <TagField("depowered position transition time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public depowered_position_transition_time As Single
    <TagField("depowered position acceleration time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public depowered_position_acceleration_time As Single
    ''' <summary>
    ''' This is the second set of A/B/C/D inputs. It is separate from A_in..D_in above, even though
    ''' the labels are the same.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in_1 As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in_1 As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in_1 As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in_1 As Short
    ''' <summary>
    ''' These six references take 96 bytes together, one for each open, close and power state.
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
    ''' <summary>
    ''' The fields up to the end of padding_6 reach byte 628. padding_7 brings that to 656, and
    ''' padding_8 fills the last 64 bytes to reach the 720 of HeaderLength.
    ''' </summary>
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()
    <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()
End Class
