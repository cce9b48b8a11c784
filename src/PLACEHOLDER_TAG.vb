''' <summary>
''' Declares the binary layout of the placeholder tag as public fields, each marked with a TagField
''' attribute that gives a label, a size and a field type to any code that reads those attributes.
''' The size is in bytes for Padding, String and TagReference, and is a count of values for the
''' Float, Short, Enum and Int types. For a Block it is the byte size of one element, so each Block
''' size equals the summed sizes of its nested element class. The nested classes describe those
''' elements, and the change colors element holds a permutations block of its own.
''' </summary>
<Tag("placeholder", "plac", "obje", "????", 2, 508)>
Public Class PLACEHOLDER_TAG

    Inherits HaloTag

    ''' <summary>
    ''' These constants repeat the arguments of the Tag attribute above, in the same order, so a
    ''' change to the extension, a FourCC, the version or the header length has to be made in both
    ''' places.
    ''' </summary>
    Public Const Extension = "placeholder", FourCC = "plac", ParentFourCC = "obje", GrandParentFourCC = "????"
    Public Const Version As Short = 2
    ''' <summary>
    ''' 508 is the byte count of the header fields in declaration order. The fields before
    ''' attachments add up to 320: 40 for padding, flags and the bounding and acceleration values,
    ''' 96 for six references, 168 of padding, 4 for render bounding radius, 8 for four enums and 4
    ''' for two shorts. The trailing padding is 128, and the remaining 60 give 12 bytes to each of
    ''' the five block fields.
    ''' </summary>
    Public Const HeaderLength As Integer = 508

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding As Byte()
    ''' <summary>
    ''' WordFlags is held in a Short, so this field has room for 16 flag bits; the 2 padding bytes
    ''' before it put bounding radius at offset 4.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flags As Short
    ''' <summary>
    ''' Text after the colon in a label names the unit or range, here world units; the [0,+inf]
    ''' range on acceleration scale is written only in the label, and this class declares no check
    ''' for it.
    ''' </summary>
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public bounding_radius As Single
    ''' <summary>
    ''' A Float3 with count 3 holds three Singles in 12 bytes; the array is not created here, so,
    ''' like every array and block list in this class, it stays Nothing until something assigns it.
    ''' </summary>
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)>
    Public bounding_offset As Single()
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)>
    Public origin_offset As Single()
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)>
    Public acceleration_scale As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
    Public padding_1 As Byte()
    <TagField("model", 16, TagFieldAttribute.FieldType.TagReference)>
    Public model As New TAG_REFERENCE
    <TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)>
    Public animation_graph As New TAG_REFERENCE
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)>
    Public padding_2 As Byte()
    <TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)>
    Public collision_model As New TAG_REFERENCE
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)>
    Public physics As New TAG_REFERENCE
    <TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)>
    Public modifier_shader As New TAG_REFERENCE
    <TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)>
    Public creation_effect As New TAG_REFERENCE
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)>
    Public padding_3 As Byte()
    <TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public render_bounding_radius As Single
    ''' <summary>
    ''' A in to D in are four 2-byte values kept as raw Shorts with no enum type attached, so the
    ''' fields accept any Short value.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)>
    Public A_in As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)>
    Public B_in As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)>
    Public C_in As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)>
    Public D_in As Short
    <TagField("", 44, TagFieldAttribute.FieldType.Padding)>
    Public padding_4 As Byte()
    <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)>
    Public hud_text_message_index As Short
    <TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)>
    Public forced_shader_permuation_index As Short
    ''' <summary>
    ''' For a Block the size is one element's byte size: 72 is 16 for the type reference, 32 for
    ''' marker, 6 for three enums and 18 of padding.
    ''' </summary>
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)>
    Public attachments As List(Of ATTACHMENTS_BLOCK)
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)>
    Public widgets As List(Of WIDGETS_BLOCK)
    ''' <summary>
    ''' 360 matches FUNCTIONS_BLOCK, of which 268 bytes are padding between scale by and the 32-byte
    ''' usage string.
    ''' </summary>
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)>
    Public functions As List(Of FUNCTIONS_BLOCK)
    ''' <summary>
    ''' 44 is 32 bytes of two enums, scale flags and two colour triples, plus 12 for the nested
    ''' permutations block field, the same 12 bytes per block field that HeaderLength leaves over.
    ''' </summary>
    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)>
    Public change_colors As List(Of CHANGE_COLORS_BLOCK)
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)>
    Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
    ''' <summary>
    ''' These 128 bytes of trailing padding end the 508-byte header; PROJECTILE_TAG declares the
    ''' same fields up to this point and puts 208 bytes of its own fields where this padding sits.
    ''' </summary>
    <TagField("", 128, TagFieldAttribute.FieldType.Padding)>
    Public padding_5 As Byte()

    ''' <summary>
    ''' Each nested class here is a separate type from the same-named class in PROJECTILE_TAG, so a
    ''' change to one layout does not carry over to the other.
    ''' </summary>
    Public Class ATTACHMENTS_BLOCK

        <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public type As New TAG_REFERENCE
        <TagField("marker", 32, TagFieldAttribute.FieldType.String)>
        Public marker As String
        <TagField("primary scale", 1, TagFieldAttribute.FieldType.Enum)>
        Public primary_scale As Short
        <TagField("secondary scale", 1, TagFieldAttribute.FieldType.Enum)>
        Public secondary_scale As Short
        <TagField("change color", 1, TagFieldAttribute.FieldType.Enum)>
        Public change_color As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()

    End Class

    Public Class WIDGETS_BLOCK

        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public reference As New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()

    End Class

    ''' <summary>
    ''' The 360 bytes are made up of flags and period 8, four enums 8, three floats 12, six 2-byte
    ''' values 12, bounds 8, padding 6, turn off with 2, scale by 4, padding 268 and usage 32, which
    ''' puts usage at offset 328.
    ''' </summary>
    Public Class FUNCTIONS_BLOCK

        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public period As Single
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)>
        Public scale_period_by As Short
        ''' <summary>
        ''' Function is a Visual Basic keyword, hence the leading underscore; _add follows the same
        ''' pattern.
        ''' </summary>
        <TagField("function", 1, TagFieldAttribute.FieldType.Enum)>
        Public _function As Short
        <TagField("scale function by", 1, TagFieldAttribute.FieldType.Enum)>
        Public scale_function_by As Short
        <TagField("wobble function", 1, TagFieldAttribute.FieldType.Enum)>
        Public wobble_function As Short
        <TagField("wobble period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public wobble_period As Single
        <TagField("wobble magnitude:percent", 1, TagFieldAttribute.FieldType.Float1)>
        Public wobble_magnitude As Single
        <TagField("square wave threshold", 1, TagFieldAttribute.FieldType.Float1)>
        Public square_wave_threshold As Single
        <TagField("step count", 1, TagFieldAttribute.FieldType.Short1)>
        Public step_count As Short
        <TagField("map to", 1, TagFieldAttribute.FieldType.Enum)>
        Public map_to As Short
        <TagField("sawtooth count", 1, TagFieldAttribute.FieldType.Short1)>
        Public sawtooth_count As Short
        <TagField("add", 1, TagFieldAttribute.FieldType.Enum)>
        Public _add As Short
        <TagField("scale result by", 1, TagFieldAttribute.FieldType.Enum)>
        Public scale_result_by As Short
        <TagField("bounds mode", 1, TagFieldAttribute.FieldType.Enum)>
        Public bounds_mode As Short
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)>
        Public bounds As Single()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)>
        Public turn_off_with As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)>
        Public scale_by As Single
        <TagField("", 252, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()
        <TagField("usage", 32, TagFieldAttribute.FieldType.String)>
        Public usage As String

    End Class

    Public Class CHANGE_COLORS_BLOCK

        <TagField("darken by", 1, TagFieldAttribute.FieldType.Enum)>
        Public darken_by As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Enum)>
        Public scale_by As Short
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public scale_flags As Integer
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)>
        Public color_lower_bound As Single()
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)>
        Public color_upper_bound As Single()
        <TagField("permutations", 28, TagFieldAttribute.FieldType.Block)>
        Public permutations As List(Of PERMUTATIONS_BLOCK)

        ''' <summary>
        ''' Each permutation is 28 bytes, a 4-byte weight and two 12-byte colour triples, matching
        ''' the 28 in the permutations attribute.
        ''' </summary>
        Public Class PERMUTATIONS_BLOCK

            <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)>
            Public weight As Single
            <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)>
            Public color_lower_bound As Single()
            <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)>
            Public color_upper_bound As Single()

        End Class

    End Class

    ''' <summary>
    ''' Eight bytes per element: two 2-byte Shorts and an Int1 held in a 4-byte Integer.
    ''' </summary>
    Public Class PREDICTED_RESOURCES_BLOCK

        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)>
        Public type As Short
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)>
        Public resource_index As Short
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)>
        Public tag_index As Integer

    End Class

End Class
