''' <summary>
''' Describes the byte layout of a sound scenery tag through attributed fields, with every header
''' field, block and nested element matching SCENERY_TAG; only the Extension and FourCC constants
''' differ. The Tag attribute reads the class constants to identify the type and size its 508-byte
''' header. Each Block field holds a List of the nested element class, and change colors carries its
''' own permutations block inside each element. Field order and TagField sizes together fix where
''' every value sits, so any change to a field here should be weighed against SCENERY_TAG as well.
''' </summary>
<Tag(SOUND_SCENERY_TAG.Extension, SOUND_SCENERY_TAG.FourCC, SOUND_SCENERY_TAG.ParentFourCC, SOUND_SCENERY_TAG.GrandParentFourCC, SOUND_SCENERY_TAG.Version, SOUND_SCENERY_TAG.HeaderLength)> _
Public Class SOUND_SCENERY_TAG
    Inherits HaloTag

    ''' <summary>
    ''' Extension and FourCC are the only constants that set this class apart from SCENERY_TAG; the
    ''' parent code, version and header length are identical.
    ''' </summary>
    Public Const Extension As String = "sound_scenery"
    Public Const FourCC As String = "ssce"
    Public Const ParentFourCC As String = "obje"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 1

    ''' <summary>
    ''' 508 bytes: 320 for the fixed fields, 60 for the five block fields at 12 bytes each, and 128
    ''' of closing padding.
    ''' </summary>
    Public Const HeaderLength As Integer = &H1FC

    ''' <summary>
    ''' Padding arrays are declared without a size, so they remain Nothing until something assigns
    ''' them.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_offset() As Single
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)> Public origin_offset() As Single
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_scale As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' New TAG_REFERENCE instances give an unread tag usable, non-Nothing reference fields from
    ''' construction onward.
    ''' </summary>
    <TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("collision model", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_model As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("modifier shader", 16, TagFieldAttribute.FieldType.TagReference)> Public modifier_shader As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("creation effect", 16, TagFieldAttribute.FieldType.TagReference)> Public creation_effect As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    <TagField("render bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public render_bounding_radius As Single
    ''' <summary>
    ''' The four input selectors are stored as raw 2-byte Short values with no enum type attached in
    ''' this class.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)> Public A_in As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)> Public B_in As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)> Public C_in As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)> Public D_in As Short
    <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    ''' <summary>
    ''' Both indices are signed 16-bit Shorts, limiting them to -32768 through 32767.
    ''' </summary>
    <TagField("hud text message index", 1, TagFieldAttribute.FieldType.Short1)> Public hud_text_message_index As Short
    <TagField("forced shader permuation index", 1, TagFieldAttribute.FieldType.Short1)> Public forced_shader_permuation_index As Short
    ' Attachments
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)> Public attachments As List(Of ATTACHMENTS_BLOCK)
    ' Widgets
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)> Public widgets As List(Of WIDGETS_BLOCK)
    ' Functions
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)> Public functions As List(Of FUNCTIONS_BLOCK)
    ' Change colors
    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)> Public change_colors As List(Of CHANGE_COLORS_BLOCK)
    ' Predicted resources
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
    ''' <summary>
    ''' The trailing 128 bytes complete the header length after the block fields.
    ''' </summary>
    <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte

    ' Attachments
    Public Class ATTACHMENTS_BLOCK
        ''' <summary>
        ''' The attachment element totals 72: a 16-byte reference, a 32-byte marker, 6 bytes of
        ''' enums and 18 of padding.
        ''' </summary>
        <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public type As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String
        <TagField("primary scale", 1, TagFieldAttribute.FieldType.Enum)> Public primary_scale As Short
        <TagField("secondary scale", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_scale As Short
        <TagField("change color", 1, TagFieldAttribute.FieldType.Enum)> Public change_color As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    End Class

    ' Widgets
    Public Class WIDGETS_BLOCK
        ''' <summary>
        ''' A reference and 16 bytes of padding make up the 32-byte widget element.
        ''' </summary>
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)> Public reference As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ' Functions
    Public Class FUNCTIONS_BLOCK
        ''' <summary>
        ''' Data fills the first 60 bytes of a function element, then 268 bytes of padding, then the
        ''' 32-byte usage string, for 360 in all.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_period_by As Short
        ''' <summary>
        ''' Underscore prefixes keep the field names off VB keywords while the labels stay plain.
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
        ''' Two Singles make 8 bytes; with the fields before them, this brings the element to 48
        ''' bytes ahead of the padding.
        ''' </summary>
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)> Public bounds() As Single
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)> Public turn_off_with As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Float1)> Public scale_by As Single
        <TagField("", 252, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("usage", 32, TagFieldAttribute.FieldType.String)> Public usage As String
    End Class

    ' Change Colors
    Public Class CHANGE_COLORS_BLOCK
        ''' <summary>
        ''' Four bytes of enums, four of flags and two 12-byte colors come to 32; the permutations
        ''' block takes the other 12 of the 44.
        ''' </summary>
        <TagField("darken by", 1, TagFieldAttribute.FieldType.Enum)> Public darken_by As Short
        <TagField("scale by", 1, TagFieldAttribute.FieldType.Enum)> Public scale_by As Short
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Integer
        <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound() As Single
        <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound() As Single
        <TagField("permutations", 28, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)
        ''' <summary>
        ''' Each permutation element holds 28 bytes of data: one weight Single and six color
        ''' Singles.
        ''' </summary>
        Public Class PERMUTATIONS_BLOCK
            <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single
            <TagField("color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_lower_bound() As Single
            <TagField("color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public color_upper_bound() As Single
        End Class
    End Class

    ' Predicted resources
    Public Class PREDICTED_RESOURCES_BLOCK
        ''' <summary>
        ''' An 8-byte element: two 2-byte Shorts then a 4-byte Integer tag_index.
        ''' </summary>
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Short
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Integer
    End Class

End Class
