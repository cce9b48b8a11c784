''' <summary>
''' Defines the stored layout of a contrail tag as a HaloTag subclass: every field other than the
''' constants carries a TagField attribute with a label, a count and a field type. The class-level
''' Tag attribute repeats the extension, the two kinds of four-character code, the version and the
''' header length that the constants hold. Counting 2 bytes per Short, 4 per Single, 16 per tag
''' reference and each padding count as bytes, the declared fields fill the 324-byte header in
''' order, with point_states last. Each entry of point_states is a POINT_STATES_BLOCK laid out as
''' its own 104-byte record. A label may add units or a range after a colon, as in "point
''' velocity:world units per second".
''' </summary>
<Tag("contrail", "cont", "????", "????", 3, 324)>
Public Class CONTRAIL_TAG
    Inherits HaloTag

    ''' <summary>
    ''' These six constants hold the same values, in the same order, as the Tag attribute arguments
    ''' above, so a change to one side needs the same change on the other.
    ''' </summary>
    Public Const Extension As String = "contrail"
    Public Const FourCC As String = "cont"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 3

    ''' <summary>
    ''' Worked sum: the fields from flags through padding_5 take 312 bytes, which leaves 12 of the
    ''' 324 for the point_states entry itself. The same 12-byte gap is left before the types list in
    ''' DETAIL_OBJECT_COLLECTION_TAG.
    ''' </summary>
    Public Const HeaderLength As Integer = 324

    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("scale flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scale_flags As Short
    <TagField("point generation rate:points per second", 1, TagFieldAttribute.FieldType.Float1)> Public point_generation_rate As Single
    ''' <summary>
    ''' A Float2 with count 2 holds two Singles (8 bytes, offsets 8 to 16). The array is declared
    ''' without a length.
    ''' </summary>
    <TagField("point velocity:world units per second", 2, TagFieldAttribute.FieldType.Float2)> Public point_velocity() As Single
    <TagField("point velocity cone angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public point_velocity_cone_angle As Single
    <TagField("inherited velocity fraction", 1, TagFieldAttribute.FieldType.Float1)> Public inherited_velocity_fraction As Single
    <TagField("render type", 1, TagFieldAttribute.FieldType.Enum)> Public render_type As Short
    ''' <summary>
    ''' These 2 bytes take the offset from 26, after the Short render_type, to 28, a multiple of 4,
    ''' which is where texture_repeats_u starts.
    ''' </summary>
    <TagField(, 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("texture repeats u", 1, TagFieldAttribute.FieldType.Float1)> Public texture_repeats_u As Single
    <TagField("texture repeats v", 1, TagFieldAttribute.FieldType.Float1)> Public texture_repeats_v As Single
    <TagField("texture animation u:repeats per second", 1, TagFieldAttribute.FieldType.Float1)> Public texture_animation_u As Single
    <TagField("texture animation v:repeats per second", 1, TagFieldAttribute.FieldType.Float1)> Public texture_animation_v As Single
    <TagField("animation rate:frames per second", 1, TagFieldAttribute.FieldType.Float1)> Public animation_rate As Single
    <TagField("bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public bitmap As New TAG_REFERENCE
    <TagField("first sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public first_sequence_index As Short
    <TagField("sequence count", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_count As Short

    ''' <summary>
    ''' Together with padding_2 this skips 104 bytes, taking the offset from 68 to 172.
    ''' </summary>
    <TagField(, 64, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField(, 40, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte

    <TagField("shader flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public shader_flags As Short
    <TagField("framebuffer blend function", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_function As Short
    <TagField("framebuffer fade mode", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_fade_mode As Short
    <TagField("map flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public map_flags As Short
    <TagField(, 28, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    ''' <summary>
    ''' This field has the same "bitmap" label as the reference at offset 48. Only the field name
    ''' bitmap_1 and its offset of 208 tell the two apart.
    ''' </summary>
    <TagField("bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public bitmap_1 As New TAG_REFERENCE
    <TagField("anchor", 1, TagFieldAttribute.FieldType.Enum)> Public anchor As Short
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
    ''' <summary>
    ''' u through u_4 follow their labels: a source enum, a function enum, then a period in seconds,
    ''' a phase and a scale in repeats. v repeats the pattern, and rotation does too, with its scale
    ''' in degrees and an extra two-Single center in rotation_5.
    ''' </summary>
    <TagField("u-animation source", 1, TagFieldAttribute.FieldType.Enum)> Public u As Short
    <TagField("u-animation function", 1, TagFieldAttribute.FieldType.Enum)> Public u_1 As Short
    <TagField("u-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public u_2 As Single
    <TagField("u-animation phase", 1, TagFieldAttribute.FieldType.Float1)> Public u_3 As Single
    <TagField("u-animation scale:repeats", 1, TagFieldAttribute.FieldType.Float1)> Public u_4 As Single
    <TagField("v-animation source", 1, TagFieldAttribute.FieldType.Enum)> Public v As Short
    <TagField("v-animation function", 1, TagFieldAttribute.FieldType.Enum)> Public v_1 As Short
    <TagField("v-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public v_2 As Single
    <TagField("v-animation phase", 1, TagFieldAttribute.FieldType.Float1)> Public v_3 As Single
    <TagField("v-animation scale:repeats", 1, TagFieldAttribute.FieldType.Float1)> Public v_4 As Single
    <TagField("rotation-animation source", 1, TagFieldAttribute.FieldType.Enum)> Public rotation As Short
    <TagField("rotation-animation function", 1, TagFieldAttribute.FieldType.Enum)> Public rotation_1 As Short
    <TagField("rotation-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_2 As Single
    <TagField("rotation-animation phase", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_3 As Single
    <TagField("rotation-animation scale:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_4 As Single
    <TagField("rotation-animation center", 2, TagFieldAttribute.FieldType.Float2)> Public rotation_5() As Single
    <TagField(, 4, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    <TagField("zsprite radius scale", 1, TagFieldAttribute.FieldType.Float1)> Public zsprite_radius_scale As Single
    <TagField(, 20, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte

    ''' <summary>
    ''' The count of 104 equals one POINT_STATES_BLOCK's size: 8 + 8 for the two Float2 ranges, 16
    ''' for physics, 32 padding, 4 for width, 16 + 16 for the two Float4 colors and 4 for
    ''' scale_flags.
    ''' </summary>
    <TagField("point states", 104, TagFieldAttribute.FieldType.Block)> Public point_states As List(Of POINT_STATES_BLOCK)
    Public Class POINT_STATES_BLOCK
        <TagField("duration:seconds:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public duration() As Single
        <TagField("transition duration:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public transition_duration() As Single
        <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
        <TagField(, 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte

        <TagField("width:world units", 1, TagFieldAttribute.FieldType.Float1)> Public width As Single
        <TagField("color lower bound", 4, TagFieldAttribute.FieldType.Float4)> Public color_lower_bound() As Single
        <TagField("color upper bound", 4, TagFieldAttribute.FieldType.Float4)> Public color_upper_bound() As Single
        ''' <summary>
        ''' Unlike the outer 2-byte Short scale_flags, this one is a 4-byte DWordFlags Integer.
        ''' Values moved between the two must fit in 16 bits.
        ''' </summary>
        <TagField("scale flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public scale_flags As Integer
    End Class

End Class
