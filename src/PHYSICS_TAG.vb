''' <summary>
''' Version 4 and length 128 must match the constants below.
''' </summary>
<Tag("physics", "phys", "????", "????", 4, 128)> Public Class PHYSICS_TAG
	Inherits HaloTag

    Public Const Version As Short = 4
    ''' <summary>
    ''' The scalar fields, the three vectors and the padding end at offset 92. The three 12-byte
    ''' Block fields at 92, 104 and 116 bring it to 128.
    ''' </summary>
    Public Const HeaderLength As Integer = 128
    'auto-generated
    Public Const Extension As String = "physics"
    ''' <summary>
    ''' Extension and FourCC repeat the first two arguments of the Tag attribute above the class, so
    ''' changing one needs the same change in the other.
    ''' </summary>
    Public Const FourCC As String = "phys"
    ''' <summary>
    ''' The parent and grandparent codes likewise repeat the attribute's third and fourth arguments
    ''' as they stand.
    ''' </summary>
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
	
	''' <summary>
	''' Each Float1 is one 4-byte Single, so radius, moment_scale and mass fill offsets 0 to 11 and
	''' center_of_mass starts at 12.
	''' </summary>
	<TagField("radius", 1, TagFieldAttribute.FieldType.Float1)> Public radius As Single
	<TagField("moment scale", 1, TagFieldAttribute.FieldType.Float1)> Public moment_scale As Single
	<TagField("mass", 1, TagFieldAttribute.FieldType.Float1)> Public mass As Single
	''' <summary>
	''' Float3 holds three Singles, 12 bytes.
	''' </summary>
	<TagField("center of mass", 3, TagFieldAttribute.FieldType.Float3)> Public center_of_mass() As Single
	''' <summary>
	''' density begins at offset 24, after the 12 bytes of center_of_mass, and the seven Singles
	''' from here through ground_normal_k0 end at 52.
	''' </summary>
	<TagField("density", 1, TagFieldAttribute.FieldType.Float1)> Public density As Single
	<TagField("gravity scale", 1, TagFieldAttribute.FieldType.Float1)> Public gravity_scale As Single
	<TagField("ground friction", 1, TagFieldAttribute.FieldType.Float1)> Public ground_friction As Single
	<TagField("ground depth", 1, TagFieldAttribute.FieldType.Float1)> Public ground_depth As Single
	<TagField("ground damp fraction", 1, TagFieldAttribute.FieldType.Float1)> Public ground_damp_fraction As Single
	<TagField("ground normal k1", 1, TagFieldAttribute.FieldType.Float1)> Public ground_normal_k1 As Single
	<TagField("ground normal k0", 1, TagFieldAttribute.FieldType.Float1)> Public ground_normal_k0 As Single
    ''' <summary>
    ''' A Padding field's count is in bytes: these 4 fill offsets 52 to 55 and put water_friction at
    ''' 56, and dropping them would shift every later field and the three Block fields.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("water friction", 1, TagFieldAttribute.FieldType.Float1)> Public water_friction As Single
	<TagField("water depth", 1, TagFieldAttribute.FieldType.Float1)> Public water_depth As Single
	<TagField("water density", 1, TagFieldAttribute.FieldType.Float1)> Public water_density As Single
	''' <summary>
	''' Bytes 68 to 71 separate water_density at 64 from air_friction at 72.
	''' </summary>
	<TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() as Byte
	<TagField("air friction", 1, TagFieldAttribute.FieldType.Float1)> Public air_friction As Single
    ''' <summary>
    ''' With air_friction at 72, these bytes at 76 to 79 put xx_moment at 80, so the three moments
    ''' end at 92 where the first Block field starts.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("xx moment", 1, TagFieldAttribute.FieldType.Float1)> Public xx_moment As Single
	<TagField("yy moment", 1, TagFieldAttribute.FieldType.Float1)> Public yy_moment As Single
	<TagField("zz moment", 1, TagFieldAttribute.FieldType.Float1)> Public zz_moment As Single
	''' <summary>
	''' The element size 36 must match INERTIAL_MATRIX_AND_INVERSE_BLOCK, which holds three rows of
	''' three Singles.
	''' </summary>
	<TagField("inertial matrix and inverse", 36, TagFieldAttribute.FieldType.Block)> Public inertial_matrix_and_inverse As List(Of INERTIAL_MATRIX_AND_INVERSE_BLOCK)
	''' <summary>
	''' The second argument of a Block field is its element size, here the 128 bytes
	''' POWERED_MASS_POINTS_BLOCK sums to, and this field sits at offset 104.
	''' </summary>
	<TagField("powered mass points", 128, TagFieldAttribute.FieldType.Block)> Public powered_mass_points As List(Of POWERED_MASS_POINTS_BLOCK)
	''' <summary>
	''' mass_points occupies header offsets 116 to 127, and its element size must stay equal to the
	''' 128 bytes MASS_POINTS_BLOCK sums to.
	''' </summary>
	<TagField("mass points", 128, TagFieldAttribute.FieldType.Block)> Public mass_points As List(Of MASS_POINTS_BLOCK)
	
	''' <summary>
	''' The labels give each row's terms. The field names are kept as they stand, and renaming them
	''' changes no bytes.
	''' </summary>
	Public Class INERTIAL_MATRIX_AND_INVERSE_BLOCK
		''' <summary>
		''' The rows are stored in order, the first at element offset 0, the second at 12 and the
		''' third at 24.
		''' </summary>
		<TagField("yy+zz    -xy     -zx", 3, TagFieldAttribute.FieldType.Float3)> Public yy_zz() As Single
		<TagField(" -xy    zz+xx    -yz", 3, TagFieldAttribute.FieldType.Float3)> Public unknown() As Single
		<TagField(" -zx     -yz    xx+yy", 3, TagFieldAttribute.FieldType.Float3)> Public unknown_1() As Single
	End Class
	
	''' <summary>
	''' Each element is 128 bytes: 32 name + 4 flags + six Singles 24 = 60, plus 68 padding.
	''' </summary>
	Public Class POWERED_MASS_POINTS_BLOCK
		''' <summary>
		''' name counts as a fixed 32 bytes of the 128, so flags starts at element offset 32.
		''' </summary>
		<TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
		<TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
		''' <summary>
		''' The six antigrav Singles run from offset 36 to 59.
		''' </summary>
		<TagField("antigrav strength", 1, TagFieldAttribute.FieldType.Float1)> Public antigrav_strength As Single
		<TagField("antigrav offset", 1, TagFieldAttribute.FieldType.Float1)> Public antigrav_offset As Single
		<TagField("antigrav height", 1, TagFieldAttribute.FieldType.Float1)> Public antigrav_height As Single
		<TagField("antigrav damp fraction", 1, TagFieldAttribute.FieldType.Float1)> Public antigrav_damp_fraction As Single
		<TagField("antigrav normal k1", 1, TagFieldAttribute.FieldType.Float1)> Public antigrav_normal_k1 As Single
		<TagField("antigrav normal k0", 1, TagFieldAttribute.FieldType.Float1)> Public antigrav_normal_k0 As Single
        ''' <summary>
        ''' These 68 bytes fill offsets 60 to 127, and resizing them changes the element size and
        ''' breaks the 128 declared on powered_mass_points.
        ''' </summary>
        <TagField("", 68, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class
	
    ''' <summary>
    ''' Each element is 128 bytes: 32 name + 2 + 2 + 4 flags + four Singles 16 = 56, three Float3
    ''' vectors 36 = 92, enum and padding 4 = 96, three Singles 12 = 108, plus 20 padding.
    ''' </summary>
    Public Class MASS_POINTS_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        ''' <summary>
        ''' powered_mass_point and model_node are 2-byte Shorts at offsets 32 and 34, which puts
        ''' flags at 36 and relative_mass at 40.
        ''' </summary>
        <TagField("powered mass point", 1, TagFieldAttribute.FieldType.Short1)> Public powered_mass_point As Short
        <TagField("model node", 1, TagFieldAttribute.FieldType.Short1)> Public model_node As Short
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("relative mass", 1, TagFieldAttribute.FieldType.Float1)> Public relative_mass As Single
        <TagField("mass", 1, TagFieldAttribute.FieldType.Float1)> Public mass As Single
        <TagField("relative density", 1, TagFieldAttribute.FieldType.Float1)> Public relative_density As Single
        <TagField("density", 1, TagFieldAttribute.FieldType.Float1)> Public density As Single
        ''' <summary>
        ''' The three vectors start at offsets 56, 68 and 80, each made of three 4-byte Singles.
        ''' </summary>
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)> Public position() As Single
        <TagField("forward", 3, TagFieldAttribute.FieldType.Float3)> Public forward() As Single
        <TagField("up", 3, TagFieldAttribute.FieldType.Float3)> Public up() As Single
        ''' <summary>
        ''' friction_type is held as a 2-byte Short at offsets 92 and 93.
        ''' </summary>
        <TagField("friction type", 1, TagFieldAttribute.FieldType.Enum)> Public friction_type As Short
      ''' <summary>
      ''' This padding moves friction_parallel_scale to offset 96 in the element.
      ''' </summary>
      <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
      <TagField("friction parallel scale", 1, TagFieldAttribute.FieldType.Float1)> Public friction_parallel_scale As Single
        ''' <summary>
        ''' friction_perpendicular_scale and radius follow at 100 and 104, so the data ends at 108.
        ''' </summary>
        <TagField("friction perpendicular scale", 1, TagFieldAttribute.FieldType.Float1)> Public friction_perpendicular_scale As Single
        <TagField("radius", 1, TagFieldAttribute.FieldType.Float1)> Public radius As Single
        ''' <summary>
        ''' These 20 bytes fill offsets 108 to 127, and resizing them breaks the 128 declared on
        ''' mass_points.
        ''' </summary>
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    End Class
	
End Class
