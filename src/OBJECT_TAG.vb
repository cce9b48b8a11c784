''' <summary>
''' Declares an "obje" tag as public fields annotated with TagField attributes. Its 380-byte header
''' holds scalars, six tag references, padding and five List fields. Each List holds instances of
''' one nested element class, and CHANGE_COLORS_BLOCK nests a further permutations list. As in the
''' other tag classes, the length declared on each Block field equals the byte total of its
''' element's fields, and the field itself counts 12 bytes in the enclosing structure, so resizing a
''' field changes the totals that HeaderLength and the declared lengths record. There are no
''' methods, and only the TAG_REFERENCE fields are created up front.
''' </summary>
<Tag("object", "obje", "????", "????", 1, 380)>
Public Class OBJECT_TAG
    Inherits HaloTag
    Public Const Extension As String = "object"
    Public Const FourCC As String = "obje"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' 380 = padding and flags 4 + radius, two Float3 offsets and scale 32 + padding 4 + two
    ''' references 32 + padding 40 + four references 64 + padding 84 + Single 4 + four Enums 8 +
    ''' padding 44 + two Shorts 4 + five Block fields 60.
    ''' </summary>
    Public Const HeaderLength As Integer = 380
    ''' <summary>
    ''' This 2-byte padding precedes flags, so flags sits at byte 2 of the header rather than byte
    ''' 0.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset As Single()
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset As Single()
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    <TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As New TAG_REFERENCE()
    <TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As New TAG_REFERENCE()
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    <TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_model As New TAG_REFERENCE()
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE()
    <TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)> Public modifier_shader As New TAG_REFERENCE()
    <TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public creation_effect As New TAG_REFERENCE()
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
    <TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public render_bounding_radius As Single
    ''' <summary>
    ''' A in to D in are four 2-byte Enum fields; this class stores their Short values without any
    ''' enumeration type.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in As Short
    <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
    <TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Short
    ''' <summary>
    ''' 72 matches ATTACHMENTS_BLOCK: reference 16 + marker 32 + three Enums 6 + padding 2 + padding
    ''' 16.
    ''' </summary>
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)
    ''' <summary>
    ''' 32 matches WIDGETS_BLOCK: one 16-byte reference plus 16 bytes of padding.
    ''' </summary>
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)
    ''' <summary>
    ''' 360 matches FUNCTIONS_BLOCK: 60 bytes of typed fields and small padding, then 252 + 16 bytes
    ''' of padding and the 32-byte usage string (60 + 268 + 32 = 360).
    ''' </summary>
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)
    ''' <summary>
    ''' 44 matches CHANGE_COLORS_BLOCK: two Enums 4 + scale flags 4 + two Float3 bounds 24 + 12 for
    ''' the nested permutations field.
    ''' </summary>
    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)
    ''' <summary>
    ''' 8 matches PREDICTED_RESOURCES_BLOCK: Enum 2 + Short 2 + Int32 4.
    ''' </summary>
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
    Public Class ATTACHMENTS_BLOCK
        ''' <summary>
        ''' Type is a Visual Basic keyword, hence the brackets; the field is still named type.
        ''' </summary>
        <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public [type] As New TAG_REFERENCE()
        <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String
        <TagField("primary scale", 1, TagFieldAttribute.FieldType.Enum)> Public primary_scale As Short
        <TagField("secondary scale", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_scale As Short
        <TagField("change color", 1, TagFieldAttribute.FieldType.Enum)> Public change_color As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    End Class
    Public Class WIDGETS_BLOCK
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)> Public reference As New TAG_REFERENCE()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    Public Class FUNCTIONS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Int32
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_period_by As Short
        ''' <summary>
        ''' Function is a Visual Basic keyword, so the field takes a leading underscore while the
        ''' label stays "function".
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
        ''' bounds is a Float2: two Singles taking 8 bytes.
        ''' </summary>
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bounds As Single()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)> Public turn_off_with As Short
        ''' <summary>
        ''' This scale by is a Float1 Single, while the field of the same name in
        ''' CHANGE_COLORS_BLOCK is a 2-byte Enum.
        ''' </summary>
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)> Public scale_by As Single
        <TagField("", 252, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
        <TagField("usage", 32, TagFieldAttribute.FieldType.String)> Public usage As String
    End Class
    Public Class CHANGE_COLORS_BLOCK
        <TagField("darken by", 1, TagFieldAttribute.FieldType.Enum)> Public darken_by As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_by As Short
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Int32
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()
        <TagField("permutations", 28, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)
        ''' <summary>
        ''' 28 = weight 4 + two Float3 colour bounds 24; the class shares its name with
        ''' REGIONS_BLOCK.PERMUTATIONS_BLOCK in the collision tag but is a separate nested type.
        ''' </summary>
        Public Class PERMUTATIONS_BLOCK
            <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single
            <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound As Single()
            <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound As Single()
        End Class
    End Class
    Public Class PREDICTED_RESOURCES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public [type] As Short
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Short
        ''' <summary>
        ''' tag index is an Int32 while resource index is a Short; both are plain numbers, and
        ''' nothing here resolves them.
        ''' </summary>
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Int32
    End Class
End Class
