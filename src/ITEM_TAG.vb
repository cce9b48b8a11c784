''' <summary>
''' Describes the fixed binary layout of an item tag through attributed public fields, with
''' constants that repeat the Tag attribute's arguments. Counting each Block field as 12 bytes, the
''' field sizes sum to HeaderLength's 776. That is 380 bytes through predicted_resources, then 396
''' more ending with detonation_effect. Each nested class sets one block's element layout, and its
''' field sizes add up to the owning Block attribute's number, as 4 + 12 + 12 = 28 for permutations.
''' EQUIPMENT_TAG repeats this exact list before appending its own fields, so the two match byte for
''' byte up to offset 776.
''' </summary>
<Tag("item", "item", "obje", "????", 2, 776)> _
Public Class ITEM_TAG
    Inherits HaloTag
    ''' <summary>
    ''' These constants duplicate the Tag attribute's arguments as separate literals, so both need
    ''' the same edit. ParentFourCC equals EQUIPMENT_TAG's GrandParentFourCC.
    ''' </summary>
    Public Const Extension As String = "item"
    Public Const FourCC As String = "item"
    Public Const ParentFourCC As String = "obje"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 2
    ''' <summary>
    ''' 776 is the byte total of every field below, counting a Block field as 12 bytes. Any change
    ''' to a field's size alters this sum.
    ''' </summary>
    Public Const HeaderLength As Integer = 776

    ''' <summary>
    ''' An unbounded array that is Nothing until assigned. Its 2-byte width is kept only in the
    ''' attribute.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' Shares its label with flags_1, but this one is 16-bit WordFlags while flags_1 is 32-bit
    ''' DWordFlags.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset() As Single
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset() As Single
    ''' <summary>
    ''' The [0,+inf] after the colon states the allowed range, so negative values fall outside it.
    ''' </summary>
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' TAG_REFERENCE fields are constructed along with the instance and occupy 16 bytes each.
    ''' </summary>
    <TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As New TAG_REFERENCE
    <TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As New TAG_REFERENCE
    ''' <summary>
    ''' 40 padding bytes move the offset from 72 to 112.
    ''' </summary>
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_model As New TAG_REFERENCE
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
    <TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)> Public modifier_shader As New TAG_REFERENCE
    <TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public creation_effect As New TAG_REFERENCE
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    <TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public render_bounding_radius As Single
    ''' <summary>
    ''' Four 2-byte enum selectors. The later A_in_1 to D_in_1 reuse these labels, hence the suffix.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in As Short
    ''' <summary>
    ''' 44 padding bytes cover offsets 272 to 315.
    ''' </summary>
    <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
    <TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Short
    ''' <summary>
    ''' 72 is the byte size of one attachment element: 16 + 32 + 2 + 2 + 2 + 2 + 16. The field sits
    ''' at offset 320 and takes 12 bytes.
    ''' </summary>
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)
    Public Class ATTACHMENTS_BLOCK
        <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public type As New TAG_REFERENCE
        ''' <summary>
        ''' The 32 is a byte width, while a .NET String carries no such limit.
        ''' </summary>
        <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String
        <TagField("primary scale", 1, TagFieldAttribute.FieldType.Enum)> Public primary_scale As Short
        <TagField("secondary scale", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_scale As Short
        <TagField("change color", 1, TagFieldAttribute.FieldType.Enum)> Public change_color As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    End Class

    ''' <summary>
    ''' One element is a 16-byte reference plus 16 bytes of padding, for 32.
    ''' </summary>
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)
    Public Class WIDGETS_BLOCK
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)> Public reference As New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' One element holds 60 bytes of values through scale_by, 268 padding bytes and a 32-byte usage
    ''' string, for 360 in total.
    ''' </summary>
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)
    Public Class FUNCTIONS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_period_by As Short
        ''' <summary>
        ''' The leading underscore avoids the Function keyword, while the label keeps "function".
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
        ''' Two singles, 8 bytes, at element offsets 40 to 47.
        ''' </summary>
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bounds() As Single
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)> Public turn_off_with As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)> Public scale_by As Single
        ''' <summary>
        ''' Padding runs from element offset 60 to 327, so usage starts at 328.
        ''' </summary>
        <TagField("", 252, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("usage", 32, TagFieldAttribute.FieldType.String)> Public usage As String
    End Class

    ''' <summary>
    ''' 44 is 32 bytes of values plus 12 for the nested permutations Block field. This is where the
    ''' 12-byte size of a Block field shows in the totals.
    ''' </summary>
    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)
    Public Class CHANGE_COLORS_BLOCK
        <TagField("darken by", 1, TagFieldAttribute.FieldType.Enum)> Public darken_by As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_by As Short
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Integer
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound() As Single
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound() As Single

        ''' <summary>
        ''' Every change color element owns its own permutations list. One permutation is 4 + 12 +
        ''' 12 = 28 bytes.
        ''' </summary>
        <TagField("permutations", 28, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)
        Public Class PERMUTATIONS_BLOCK
            <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single
            <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound() As Single
            <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound() As Single
        End Class

    End Class

    ''' <summary>
    ''' 2 + 2 + 4 = 8 bytes per element. After this field the running offset reaches 380.
    ''' </summary>
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
    Public Class PREDICTED_RESOURCES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Short
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Integer
    End Class

    ''' <summary>
    ''' First field past offset 380. It is 32-bit, unlike the 16-bit flags near the top.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Integer
    <TagField("message index", 1, TagFieldAttribute.FieldType.Short1)> Public message_index As Short
    <TagField("sort order", 1, TagFieldAttribute.FieldType.Short1)> Public sort_order As Short
    <TagField("scale", 1, TagFieldAttribute.FieldType.Float1)> Public scale As Single
    <TagField("hud message value scale", 1, TagFieldAttribute.FieldType.Short1)> Public hud_message_value_scale As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    ''' <summary>
    ''' Same labels as A_in to D_in. The _1 suffix only keeps the field names unique.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in_1 As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in_1 As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in_1 As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in_1 As Short
    ''' <summary>
    ''' 164 padding bytes cover offsets 420 to 583.
    ''' </summary>
    <TagField("", 164, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    <TagField("material effects", 16, TagFieldAttribute.FieldType.TagReference)> Public material_effects As New TAG_REFERENCE
    <TagField("collision sound", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_sound As New TAG_REFERENCE
    ''' <summary>
    ''' 120 padding bytes cover offsets 616 to 735.
    ''' </summary>
    <TagField("", 120, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    ''' <summary>
    ''' Two singles in seconds, 8 bytes, at offsets 736 to 743.
    ''' </summary>
    <TagField("detonation delay:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public detonation_delay() As Single
    <TagField("detonating effect", 16, TagFieldAttribute.FieldType.TagReference)> Public detonating_effect As New TAG_REFERENCE
    ''' <summary>
    ''' Ends at byte 776, matching HeaderLength. EQUIPMENT_TAG continues past this point with its
    ''' own fields.
    ''' </summary>
    <TagField("detonation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public detonation_effect As New TAG_REFERENCE
End Class
