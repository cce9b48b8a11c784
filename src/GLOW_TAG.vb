''' <summary>
''' Declares the 340-byte glow tag layout as public fields on a HaloTag subclass. Each field carries
''' a TagField attribute giving a label, an element count or byte width, and a field type. The Tag
''' attribute repeats the six constants below, so the two must change together. In declaration order
''' the field widths sum to exactly HeaderLength: a 32-byte string, 2-byte Short and Enum fields,
''' 4-byte Single and DWordFlags fields, padding at its stated byte count and a 16-byte tag
''' reference.
''' </summary>
<Tag("glow", "glw!", "????", "????", 1, 340)>
Public Class GLOW_TAG : Inherits HaloTag
    ''' <summary>
    ''' These six constants match the Tag attribute arguments one for one, in the same order, and
    ''' both parent codes hold "????".
    ''' </summary>
    Public Const Extension As String = "glow"
    Public Const FourCC As String = "glw!"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' 340 is the running total of the layout below. For example, the fields up to padding_3 end at
    ''' offset 80, and texture occupies bytes 324 to 339.
    ''' </summary>
    Public Const HeaderLength As Integer = 340

    '-------TAG LAYOUT-------------------------
    <TagField("attachment marker", 32, TagFieldAttribute.FieldType.String)> Public attachment_marker As String
    <TagField("number of particles", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_particles As Short
    ''' <summary>
    ''' Enum fields are declared as Short, so each is 2 bytes. After number_of_particles at 32, the
    ''' boundary effect and two distribution enums fill offsets 34 to 39.
    ''' </summary>
    <TagField("boundary effect", 1, TagFieldAttribute.FieldType.Enum)> Public boundary_effect As Short
    <TagField("normal particle distribution", 1, TagFieldAttribute.FieldType.Enum)> Public normal_particle_distribution As Short
    <TagField("trailing particle distribution", 1, TagFieldAttribute.FieldType.Enum)> Public trailing_particle_distribution As Short
    ''' <summary>
    ''' A 4-byte flags word at offset 40; no individual bits are named in this class.
    ''' </summary>
    <TagField("glow flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public glow_flags As Integer
    ''' <summary>
    ''' These four padding runs cover 36 bytes (28+2+2+4), from offset 44 to 79, and are declared
    ''' without an initializer.
    ''' </summary>
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    ''' <summary>
    ''' From here a pattern repeats: a 2-byte attachment enum, then 2 padding bytes, so the Singles
    ''' after it start at a multiple of 4. attachment, attachment_1, attachment_2 and attachment_3
    ''' sit at offsets 80, 96, 112 and 128.
    ''' </summary>
    <TagField("attachment", 1, TagFieldAttribute.FieldType.Enum)> Public attachment As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    ''' <summary>
    ''' The particle rotation, effect rotation and effect translation groups each hold a base value
    ''' followed by low and high multipliers, which is three Singles or 12 bytes per group.
    ''' </summary>
    <TagField("particle rotational velocity", 1, TagFieldAttribute.FieldType.Float1)> Public particle_rotational_velocity As Single
    <TagField("particle rot vel mul low", 1, TagFieldAttribute.FieldType.Float1)> Public particle_rot_vel_mul_low As Single
    <TagField("particle rot vel mul high", 1, TagFieldAttribute.FieldType.Float1)> Public particle_rot_vel_mul_high As Single
    <TagField("attachment", 1, TagFieldAttribute.FieldType.Enum)> Public attachment_1 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    <TagField("effect rotational velocity", 1, TagFieldAttribute.FieldType.Float1)> Public effect_rotational_velocity As Single
    <TagField("effect rot vel mul low", 1, TagFieldAttribute.FieldType.Float1)> Public effect_rot_vel_mul_low As Single
    <TagField("effect rot vel mul high", 1, TagFieldAttribute.FieldType.Float1)> Public effect_rot_vel_mul_high As Single
    <TagField("attachment", 1, TagFieldAttribute.FieldType.Enum)> Public attachment_2 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    <TagField("effect translational velocity", 1, TagFieldAttribute.FieldType.Float1)> Public effect_translational_velocity As Single
    <TagField("effect trans vel mul low", 1, TagFieldAttribute.FieldType.Float1)> Public effect_trans_vel_mul_low As Single
    <TagField("effect trans vel mul high", 1, TagFieldAttribute.FieldType.Float1)> Public effect_trans_vel_mul_high As Single
    <TagField("attachment", 1, TagFieldAttribute.FieldType.Enum)> Public attachment_3 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    ''' <summary>
    ''' Four Singles fill offsets 132 to 147, and 8 padding bytes follow, so attachment_4 lands at
    ''' offset 156.
    ''' </summary>
    <TagField("min distance particle to object", 1, TagFieldAttribute.FieldType.Float1)> Public min_distance_particle_to_object As Single
    <TagField("max distance particle to object", 1, TagFieldAttribute.FieldType.Float1)> Public max_distance_particle_to_object As Single
    <TagField("distance to object mul low", 1, TagFieldAttribute.FieldType.Float1)> Public distance_to_object_mul_low As Single
    <TagField("distance to object mul high", 1, TagFieldAttribute.FieldType.Float1)> Public distance_to_object_mul_high As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    <TagField("attachment", 1, TagFieldAttribute.FieldType.Enum)> Public attachment_4 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    ''' <summary>
    ''' Float2 fields are two-element Single arrays of 8 bytes each: particle_size_bounds sits at
    ''' 160 to 167 and size_attachment_multiplier at 168 to 175.
    ''' </summary>
    <TagField("particle size bounds:world units", 2, TagFieldAttribute.FieldType.Float2)> Public particle_size_bounds() As Single
    <TagField("size attachment multiplier", 2, TagFieldAttribute.FieldType.Float2)> Public size_attachment_multiplier() As Single
    <TagField("attachment", 1, TagFieldAttribute.FieldType.Enum)> Public attachment_5 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte
    ''' <summary>
    ''' Each Float4 field is a four-Single array of 16 bytes. The four color fields fill offsets 180
    ''' to 243.
    ''' </summary>
    <TagField("color_bound_0", 4, TagFieldAttribute.FieldType.Float4)> Public color_bound_0() As Single
    <TagField("color_bound_1", 4, TagFieldAttribute.FieldType.Float4)> Public color_bound_1() As Single
    <TagField("scale color 0", 4, TagFieldAttribute.FieldType.Float4)> Public scale_color_0() As Single
    <TagField("scale color 1", 4, TagFieldAttribute.FieldType.Float4)> Public scale_color_1() As Single
    ''' <summary>
    ''' Seven scalar Singles follow at 244 to 271. A unit after a colon in a label, such as ":wu/s",
    ''' is left out of the field name.
    ''' </summary>
    <TagField("color rate of change", 1, TagFieldAttribute.FieldType.Float1)> Public color_rate_of_change As Single
    <TagField("fading percentage of glow", 1, TagFieldAttribute.FieldType.Float1)> Public fading_percentage_of_glow As Single
    <TagField("particle generation freq", 1, TagFieldAttribute.FieldType.Float1)> Public particle_generation_freq As Single
    <TagField("lifetime of trailing particles", 1, TagFieldAttribute.FieldType.Float1)> Public lifetime_of_trailing_particles As Single
    <TagField("velocity of trailing particles:wu/s", 1, TagFieldAttribute.FieldType.Float1)> Public velocity_of_trailing_particles As Single
    <TagField("trailing particle minimum t", 1, TagFieldAttribute.FieldType.Float1)> Public trailing_particle_minimum_t As Single
    <TagField("trailing particle maximum t", 1, TagFieldAttribute.FieldType.Float1)> Public trailing_particle_maximum_t As Single
    ''' <summary>
    ''' 52 padding bytes (272 to 323) place texture so that it ends exactly at the 340-byte header
    ''' length.
    ''' </summary>
    <TagField("", 52, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte
    ''' <summary>
    ''' Unlike the array fields, this 16-byte tag reference is created with New when the object is
    ''' constructed.
    ''' </summary>
    <TagField("texture", 16, TagFieldAttribute.FieldType.TagReference)> Public texture As TAG_REFERENCE = New TAG_REFERENCE
End Class
