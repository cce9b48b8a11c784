''' <summary>
''' Lays out a particle tag as a fixed 356-byte run of annotated public fields with no blocks. The
''' run holds tag references, lifespan and fade timing, size and sequence settings, then shader,
''' framebuffer and u, v and rotation animation settings. Sizes follow the same counting as the
''' other tag classes and add up exactly to HeaderLength. Any field added, removed or resized has to
''' be matched in that constant and in the Tag attribute.
''' </summary>
<Tag("particle", "part", "????", "????", 2, 356)> Public Class PARTICLE_TAG
	Inherits HaloTag

    Public Const Version As Short = 2
    ''' <summary>
    ''' Running totals of the fields below: 52 after the first four fields, 136 after animation
    ''' rate, 176 after orientation and its padding, 268 after bitmap_1, and 356 after the last 20
    ''' bytes of padding.
    ''' </summary>
    Public Const HeaderLength As Integer = 356
    'auto-generated
    Public Const Extension As String = "particle"
    Public Const FourCC As String = "part"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
	
    ''' <summary>
    ''' DWordFlags in an Integer, 4 bytes. A second field labelled flags further down is a 2-byte
    ''' WordFlags kept as flags_1.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
	<TagField("bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public bitmap As New TAG_REFERENCE
	<TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
	''' <summary>
	''' Like the other TAG_REFERENCE fields it is created with New and counts 16 bytes.
	''' </summary>
	<TagField("marty traded his kids for this", 16, TagFieldAttribute.FieldType.TagReference)> Public marty_traded_his_kids_for_this As New TAG_REFERENCE()
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' Float2 fields are Single arrays declared with a count of 2, 8 bytes each in the total, and
    ''' they are Nothing until assigned.
    ''' </summary>
    <TagField("lifespan:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public lifespan() As Single
	<TagField("fade in time", 1, TagFieldAttribute.FieldType.Float1)> Public fade_in_time As Single
	<TagField("fade out time", 1, TagFieldAttribute.FieldType.Float1)> Public fade_out_time As Single
	<TagField("collision effect", 16, TagFieldAttribute.FieldType.TagReference)> Public collision_effect As New TAG_REFERENCE
	<TagField("death effect", 16, TagFieldAttribute.FieldType.TagReference)> Public death_effect As New TAG_REFERENCE
	''' <summary>
	''' Float1 fields are single Singles of 4 bytes.
	''' </summary>
	<TagField("minimum size:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_size As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("radius animation", 2, TagFieldAttribute.FieldType.Float2)> Public radius_animation() As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("animation rate:frames per second", 2, TagFieldAttribute.FieldType.Float2)> Public animation_rate() As Single
	<TagField("contact deterioration", 1, TagFieldAttribute.FieldType.Float1)> Public contact_deterioration As Single
	<TagField("fade start size:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public fade_start_size As Single
	<TagField("fade end size:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public fade_end_size As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    ''' <summary>
    ''' Four Short1 values of 2 bytes each, 8 bytes before the 12-byte padding.
    ''' </summary>
    <TagField("first sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public first_sequence_index As Short
	<TagField("initial sequence count", 1, TagFieldAttribute.FieldType.Short1)> Public initial_sequence_count As Short
	<TagField("looping sequence count", 1, TagFieldAttribute.FieldType.Short1)> Public looping_sequence_count As Short
	<TagField("final sequence count", 1, TagFieldAttribute.FieldType.Short1)> Public final_sequence_count As Short
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    ''' <summary>
    ''' The 2 bytes of padding after this 2-byte Enum and the 40 after that put 42 bytes between
    ''' orientation and the shader flags.
    ''' </summary>
    <TagField("orientation", 1, TagFieldAttribute.FieldType.Enum)> Public orientation As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    ''' <summary>
    ''' Shader flags, blend function, fade mode and map flags are 2 bytes each, 8 in all.
    ''' </summary>
    <TagField("shader flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public shader_flags As Short
	<TagField("framebuffer blend function", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_function As Short
	<TagField("framebuffer fade mode", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_fade_mode As Short
	<TagField("map flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public map_flags As Short
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    ''' <summary>
    ''' Named bitmap_1 because the label bitmap is already used by the reference at the top; the two
    ''' are separate fields at different places in the layout.
    ''' </summary>
    <TagField("bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public bitmap_1 As New TAG_REFERENCE
	<TagField("anchor", 1, TagFieldAttribute.FieldType.Enum)> Public anchor As Short
	<TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
	''' <summary>
	''' u to u_4, v to v_4 and rotation to rotation_5 get their roles only from the labels. Each
	''' group is source, function, period, phase and scale, 16 bytes, and rotation adds a Float2
	''' center for 24.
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
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    <TagField("zsprite radius scale", 1, TagFieldAttribute.FieldType.Float1)> Public zsprite_radius_scale As Single
    ''' <summary>
    ''' These 20 bytes close the 356 total.
    ''' </summary>
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
	
End Class
