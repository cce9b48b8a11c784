''' <summary>
''' Lays out a particle system tag as annotated public fields, with no methods. The 104-byte header
''' holds padding, a point physics reference, an update enum, physics flags and two lists. The
''' second list holds particle types, and each type holds its own lists of states and particle
''' states. Each TagField attribute gives a label, a number and a field type. The number given on
''' every block, and the header length, equal the sum of the sizes of the fields they contain when
''' each nested block field counts as 12 bytes.
''' </summary>
<Tag("particle_system", "pctl", "????", "????", 4, 104)> Public Class PARTICLE_SYSTEM_TAG
	Inherits HaloTag

    ''' <summary>
    ''' Version and HeaderLength repeat the last two numbers of the Tag attribute above, so changing
    ''' one without the other leaves them out of step.
    ''' </summary>
    Public Const Version As Short = 4
    ''' <summary>
    ''' Worked sum of the header fields below: padding 4 and 52, reference 16, enum 2, padding 2,
    ''' flags 4, and two block fields at 12 each give 104.
    ''' </summary>
    Public Const HeaderLength As Integer = 104
    'auto-generated
    Public Const Extension As String = "particle_system"
    Public Const FourCC As String = "pctl"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
	
    ''' <summary>
    ''' For Padding fields the number is a byte count. The byte array has no declared size, so it is
    ''' Nothing until assigned.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("", 52, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
	''' <summary>
	''' Unlike the arrays and lists, TAG_REFERENCE fields are created with New, so a fresh instance
	''' never holds Nothing here. Each reference counts 16 bytes in the sums.
	''' </summary>
	<TagField("point physics", 16, TagFieldAttribute.FieldType.TagReference)> Public point_physics As New TAG_REFERENCE
	''' <summary>
	''' Enum values are kept in a Short, so each takes 2 bytes. The 2-byte padding after it makes a
	''' 4-byte run ahead of the 4-byte flags.
	''' </summary>
	<TagField("system update physics", 1, TagFieldAttribute.FieldType.Enum)> Public system_update_physics As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    ''' <summary>
    ''' DWordFlags is held in an Integer of 4 bytes, whereas WordFlags fields further down use a
    ''' 2-byte Short.
    ''' </summary>
    <TagField("physics flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public physics_flags As Integer
	''' <summary>
	''' For Block fields the number is the size of one element in bytes. Here it is 4, the one
	''' Single in PHYSICS_CONSTANTS_BLOCK. The list is Nothing until assigned.
	''' </summary>
	<TagField("physics constants", 4, TagFieldAttribute.FieldType.Block)> Public physics_constants As List(Of PHYSICS_CONSTANTS_BLOCK)
	''' <summary>
	''' 128 per particle type: name 32, flags 4, count 2, padding 2, enum 2, padding 2, radius 4,
	''' padding 36, enum 2, padding 2 and flags 4 make 92, and three block fields at 12 bring it to
	''' 128.
	''' </summary>
	<TagField("particle types", 128, TagFieldAttribute.FieldType.Block)> Public particle_types As List(Of PARTICLE_TYPES_BLOCK)
	
	''' <summary>
	''' One Single per element, so an element is the 4 bytes declared on physics_constants.
	''' </summary>
	Public Class PHYSICS_CONSTANTS_BLOCK
		<TagField("k", 1, TagFieldAttribute.FieldType.Float1)> Public k As Single
	End Class
	
	Public Class PARTICLE_TYPES_BLOCK
		''' <summary>
		''' For String fields the 32 is a fixed length, and it counts in full toward the element
		''' size.
		''' </summary>
		<TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
		<TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
		<TagField("initial particle count", 1, TagFieldAttribute.FieldType.Short1)> Public initial_particle_count As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("complex sprite render modes", 1, TagFieldAttribute.FieldType.Enum)> Public complex_sprite_render_modes As Short
     <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
     <TagField("radius:world units", 1, TagFieldAttribute.FieldType.Float1)> Public radius As Single
    <TagField("", 36, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("particle creation physics", 1, TagFieldAttribute.FieldType.Enum)> Public particle_creation_physics As Short
     <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
     <TagField("physics flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public physics_flags As Integer
		''' <summary>
		''' Inside PARTICLE_TYPES_BLOCK this type name resolves to the nested class below, not the
		''' outer class of the same shape. A list of one cannot be assigned to a field typed with
		''' the other.
		''' </summary>
		<TagField("physics constants", 4, TagFieldAttribute.FieldType.Block)> Public physics_constants As List(Of PHYSICS_CONSTANTS_BLOCK)
		''' <summary>
		''' 192 per state: the fields of STATES_BLOCK add to 180 bytes, and its own physics
		''' constants block field adds 12.
		''' </summary>
		<TagField("states", 192, TagFieldAttribute.FieldType.Block)> Public states As List(Of STATES_BLOCK)
		''' <summary>
		''' 376 per particle state: its fields, including 134 bytes of padding in seven runs, add to
		''' 364, and its single block field adds 12.
		''' </summary>
		<TagField("particle states", 376, TagFieldAttribute.FieldType.Block)> Public particle_states As List(Of PARTICLE_STATES_BLOCK)
		
		Public Class PHYSICS_CONSTANTS_BLOCK
			<TagField("k", 1, TagFieldAttribute.FieldType.Float1)> Public k As Single
		End Class
		
		Public Class STATES_BLOCK
			<TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
			''' <summary>
			''' Float2 fields are Single arrays declared with a count of 2, so each is 8 bytes in
			''' the sums. The declaration does not size the array, so it is Nothing until assigned.
			''' </summary>
			<TagField("duration bounds:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public duration_bounds() As Single
			<TagField("transition time bounds:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public transition_time_bounds() As Single
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            <TagField("scale multiplier", 1, TagFieldAttribute.FieldType.Float1)> Public scale_multiplier As Single
			<TagField("animation_rate_multiplier", 1, TagFieldAttribute.FieldType.Float1)> Public animation_rate_multiplier As Single
			<TagField("rotation rate multiplier", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_rate_multiplier As Single
			''' <summary>
			''' Float4 gives four Singles, 16 bytes.
			''' </summary>
			<TagField("color multiplier", 4, TagFieldAttribute.FieldType.Float4)> Public color_multiplier() As Single
			<TagField("radius multiplier", 1, TagFieldAttribute.FieldType.Float1)> Public radius_multiplier As Single
			''' <summary>
			''' Although labelled a count, this is a Float1 held in a Single, not an integer.
			''' </summary>
			<TagField("minimum particle count", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_particle_count As Single
			<TagField("particle creation rate:particles per second", 1, TagFieldAttribute.FieldType.Float1)> Public particle_creation_rate As Single
            ''' <summary>
            ''' The longest padding run in a state, 84 of its 192 bytes.
            ''' </summary>
            <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding_1() as Byte
            <TagField("particle creation physics", 1, TagFieldAttribute.FieldType.Enum)> Public particle_creation_physics As Short
			<TagField("particle update physics", 1, TagFieldAttribute.FieldType.Enum)> Public particle_update_physics As Short
			''' <summary>
			''' Resolves to STATES_BLOCK.PHYSICS_CONSTANTS_BLOCK, another class with the same single
			''' field.
			''' </summary>
			<TagField("physics constants", 4, TagFieldAttribute.FieldType.Block)> Public physics_constants As List(Of PHYSICS_CONSTANTS_BLOCK)
			
			Public Class PHYSICS_CONSTANTS_BLOCK
				<TagField("k", 1, TagFieldAttribute.FieldType.Float1)> Public k As Single
			End Class
		End Class
		
		Public Class PARTICLE_STATES_BLOCK
			<TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
            <TagField("duration bounds:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public duration_bounds() As Single
			<TagField("transition time bounds:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public transition_time_bounds() As Single
			<TagField("bitmaps", 16, TagFieldAttribute.FieldType.TagReference)> Public bitmaps As New TAG_REFERENCE
            <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
           ''' <summary>
           ''' This 2-byte padding pairs with the 2-byte sequence index. With the 4 bytes after it,
           ''' 8 bytes lie between the bitmaps reference and scale.
           ''' </summary>
           <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            ''' <summary>
            ''' Scale, animation rate and rotation rate are Float2 ranges of 8 bytes each, 24
            ''' together.
            ''' </summary>
            <TagField("scale:world units per pixel", 2, TagFieldAttribute.FieldType.Float2)> Public scale() As Single
			<TagField("animation rate:frames per second", 2, TagFieldAttribute.FieldType.Float2)> Public animation_rate() As Single
			<TagField("rotation rate:degrees per second", 2, TagFieldAttribute.FieldType.Float2)> Public rotation_rate() As Single
			<TagField("color 1", 4, TagFieldAttribute.FieldType.Float4)> Public color_1() As Single
			<TagField("color 2", 4, TagFieldAttribute.FieldType.Float4)> Public color_2() As Single
			<TagField("radius multiplier", 1, TagFieldAttribute.FieldType.Float1)> Public radius_multiplier As Single
			<TagField("point physics", 16, TagFieldAttribute.FieldType.TagReference)> Public point_physics As New TAG_REFERENCE
            <TagField("", 36, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
		''' <summary>
		''' This 40 and the 36 above give 76 bytes of padding between point physics and the shader
		''' flags.
		''' </summary>
		<TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
		''' <summary>
		''' Four 2-byte fields follow, two WordFlags and two Enum values, 8 bytes in all.
		''' </summary>
		<TagField("shader flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public shader_flags As Short
			<TagField("framebuffer blend function", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_function As Short
			<TagField("framebuffer fade mode", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_fade_mode As Short
			<TagField("map flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public map_flags As Short
           <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
           <TagField("bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public bitmap As New TAG_REFERENCE
			<TagField("anchor", 1, TagFieldAttribute.FieldType.Enum)> Public anchor As Short
            <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
            ''' <summary>
            ''' The names u and u_1 to u_4 carry only a numbered suffix. The TagField label is the
            ''' only place that tells source, function, period, phase and scale apart, and the v
            ''' fields follow the same pattern.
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
            ''' <summary>
            ''' The rotation group matches u and v but adds rotation_5, a Float2 center, so it takes
            ''' 24 bytes against 16 for each of the others.
            ''' </summary>
            <TagField("rotation-animation source", 1, TagFieldAttribute.FieldType.Enum)> Public rotation As Short
            <TagField("rotation-animation function", 1, TagFieldAttribute.FieldType.Enum)> Public rotation_1 As Short
            <TagField("rotation-animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_2 As Single
            <TagField("rotation-animation phase", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_3 As Single
            <TagField("rotation-animation scale:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_4 As Single
            <TagField("rotation-animation center", 2, TagFieldAttribute.FieldType.Float2)> Public rotation_5() As Single
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
            <TagField("zsprite radius scale", 1, TagFieldAttribute.FieldType.Float1)> Public zsprite_radius_scale As Single
            <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
            ''' <summary>
            ''' The one block field in a particle state; its 12 bytes, after the 20 bytes of padding
            ''' above, close the 376 total.
            ''' </summary>
            <TagField("physics constants", 4, TagFieldAttribute.FieldType.Block)> Public physics_constants As List(Of PHYSICS_CONSTANTS_BLOCK)
			
			''' <summary>
			''' Nested in PARTICLE_STATES_BLOCK, so it is distinct from the other three classes with
			''' this name.
			''' </summary>
			Public Class PHYSICS_CONSTANTS_BLOCK
				<TagField("k", 1, TagFieldAttribute.FieldType.Float1)> Public k As Single
			End Class
		End Class
		
	End Class
	
End Class
