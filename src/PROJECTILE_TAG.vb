''' <summary>
''' Declares the binary layout of the projectile tag as public fields whose TagField attributes give
''' a label, a size and a field type to code that reads those attributes. The first 380 bytes repeat
''' the field list of PLACEHOLDER_TAG, from the leading padding through predicted resources. After
''' them come projectile values for detonation, radii, ranges, gravity, velocities and damage
''' references, and finally a material responses block. Labels that occur twice get a numeric suffix
''' on the field name, because Visual Basic field names in one class must differ. Nested classes
''' give each block's element layout and are distinct from their namesakes in PLACEHOLDER_TAG.
''' </summary>
<Tag("projectile", "proj", "obje", "????", 5, 588)>
Public Class PROJECTILE_TAG

    Inherits HaloTag

    ''' <summary>
    ''' These constants repeat the Tag attribute's arguments in the same order; keep the two in step
    ''' when either changes.
    ''' </summary>
    Public Const Extension = "projectile", FourCC = "proj", ParentFourCC = "obje", GrandParentFourCC = "????"
    Public Const Version As Short = 5
    ''' <summary>
    ''' 588 is 380 bytes of shared object fields, then 196 bytes of fixed projectile fields, then 12
    ''' for the material responses block field. The 196 are flags 4, two enums 4, four enums 8, a
    ''' reference 16, four floats 16, a reference 16, timer 8, three floats 12, the two damage
    ''' ranges and water gravity 20, three velocities 12, noise and padding 4, four references 64
    ''' and padding 12.
    ''' </summary>
    Public Const HeaderLength As Integer = 588

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding As Byte()
    ''' <summary>
    ''' This 16-bit flags word belongs to the fields shared with PLACEHOLDER_TAG; the projectile's
    ''' own 32-bit flags come later as flags_1.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flags As Short
    <TagField("bounding radius:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public bounding_radius As Single
    <TagField("bounding offset", 3, TagFieldAttribute.FieldType.Float3)>
    Public bounding_offset As Single()
    <TagField("origin offset", 3, TagFieldAttribute.FieldType.Float3)>
    Public origin_offset As Single()
    <TagField("acceleration scale:[0,+inf]", 1, TagFieldAttribute.FieldType.Float1)>
    Public acceleration_scale As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
    Public padding_1 As Byte()
    ''' <summary>
    ''' Each tag reference is created with New, so every instance has its own TAG_REFERENCE object;
    ''' arrays and block lists are not created and stay Nothing until assigned.
    ''' </summary>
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
    ''' A in to D in are raw 2-byte Shorts with no enum type attached; a second set with the same
    ''' labels appears after flags_1.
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
    ''' For a Block the size is one element's byte size; by the HeaderLength sum, these five shared
    ''' block fields take 12 bytes each, at offsets 320 to 380.
    ''' </summary>
    <TagField("attachments", 72, TagFieldAttribute.FieldType.Block)>
    Public attachments As List(Of ATTACHMENTS_BLOCK)
    <TagField("widgets", 32, TagFieldAttribute.FieldType.Block)>
    Public widgets As List(Of WIDGETS_BLOCK)
    <TagField("functions", 360, TagFieldAttribute.FieldType.Block)>
    Public functions As List(Of FUNCTIONS_BLOCK)
    <TagField("change colors", 44, TagFieldAttribute.FieldType.Block)>
    Public change_colors As List(Of CHANGE_COLORS_BLOCK)
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)>
    Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
    ''' <summary>
    ''' flags_1 repeats the label "flags" but is a separate 32-bit DWordFlags value in an Integer,
    ''' starting at offset 380 right after the shared fields.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
    Public flags_1 As Integer
    <TagField("detonation timer starts", 1, TagFieldAttribute.FieldType.Enum)>
    Public detonation_timer_starts As Short
    <TagField("impact noise", 1, TagFieldAttribute.FieldType.Enum)>
    Public impact_noise As Short
    ''' <summary>
    ''' These four repeat the labels of A_in to D_in above, so they carry a _1 suffix; they are
    ''' separate 2-byte values at offsets 388 to 396.
    ''' </summary>
    <TagField("A in", 1, TagFieldAttribute.FieldType.Enum)>
    Public A_in_1 As Short
    <TagField("B in", 1, TagFieldAttribute.FieldType.Enum)>
    Public B_in_1 As Short
    <TagField("C in", 1, TagFieldAttribute.FieldType.Enum)>
    Public C_in_1 As Short
    <TagField("D in", 1, TagFieldAttribute.FieldType.Enum)>
    Public D_in_1 As Short
    <TagField("super detonation", 16, TagFieldAttribute.FieldType.TagReference)>
    Public super_detonation As New TAG_REFERENCE
    ''' <summary>
    ''' The four radius and time values are consecutive Singles at offsets 412 to 428; their units
    ''' come from the label text after the colon.
    ''' </summary>
    <TagField("AI perception radius:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public AI_perception_radius As Single
    <TagField("collision radius:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public collision_radius As Single
    <TagField("arming time:seconds", 1, TagFieldAttribute.FieldType.Float1)>
    Public arming_time As Single
    <TagField("danger radius:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public danger_radius As Single
    <TagField("effect", 16, TagFieldAttribute.FieldType.TagReference)>
    Public effect As New TAG_REFERENCE
    ''' <summary>
    ''' timer holds two Singles in seconds (Float2 with count 2, so 8 bytes); like every array here
    ''' it stays Nothing until assigned.
    ''' </summary>
    <TagField("timer:seconds", 2, TagFieldAttribute.FieldType.Float2)>
    Public timer As Single()
    <TagField("minimum velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)>
    Public minimum_velocity As Single
    <TagField("maximum range:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public maximum_range As Single
    <TagField("air gravity scale", 1, TagFieldAttribute.FieldType.Float1)>
    Public air_gravity_scale As Single
    ''' <summary>
    ''' The air and water damage ranges are each an 8-byte Float2 pair in world units, with the
    ''' water gravity scale between them.
    ''' </summary>
    <TagField("air damage range:world units", 2, TagFieldAttribute.FieldType.Float2)>
    Public air_damage_range As Single()
    <TagField("water gravity scale", 1, TagFieldAttribute.FieldType.Float1)>
    Public water_gravity_scale As Single
    <TagField("water damage range:world units", 2, TagFieldAttribute.FieldType.Float2)>
    Public water_damage_range As Single()
    <TagField("initial velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)>
    Public initial_velocity As Single
    <TagField("final velocity:world units per second", 1, TagFieldAttribute.FieldType.Float1)>
    Public final_velocity As Single
    ''' <summary>
    ''' Guided angular velocity is in degrees per second, while the initial and final velocities
    ''' just before it are in world units per second.
    ''' </summary>
    <TagField("guided angular velocity:degrees per second", 1, TagFieldAttribute.FieldType.Float1)>
    Public guided_angular_velocity As Single
    <TagField("detonation noise", 1, TagFieldAttribute.FieldType.Enum)>
    Public detonation_noise As Short
    ''' <summary>
    ''' Detonation noise takes offsets 496 to 498, and these 2 padding bytes put the next reference
    ''' at 500, a multiple of 4.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_5 As Byte()
    ''' <summary>
    ''' Four 16-byte references run from offset 500 to 564, followed by 12 bytes of padding up to
    ''' the material responses block field at 576.
    ''' </summary>
    <TagField("detonation started", 16, TagFieldAttribute.FieldType.TagReference)>
    Public detonation_started As New TAG_REFERENCE
    <TagField("flyby sound", 16, TagFieldAttribute.FieldType.TagReference)>
    Public flyby_sound As New TAG_REFERENCE
    <TagField("attached detonation damage", 16, TagFieldAttribute.FieldType.TagReference)>
    Public attached_detonation_damage As New TAG_REFERENCE
    <TagField("impact damage", 16, TagFieldAttribute.FieldType.TagReference)>
    Public impact_damage As New TAG_REFERENCE
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
    Public padding_6 As Byte()
    ''' <summary>
    ''' 160 is the byte size of one MATERIAL_RESPONSES_BLOCK element; the block field itself takes
    ''' the last 12 bytes of the 588-byte header.
    ''' </summary>
    <TagField("material responses", 160, TagFieldAttribute.FieldType.Block)>
    Public material_responses As List(Of MATERIAL_RESPONSES_BLOCK)

    ''' <summary>
    ''' The nested classes below repeat those of PLACEHOLDER_TAG field for field but are separate
    ''' types, so layout edits must be made in each file.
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
    ''' As in PLACEHOLDER_TAG, the fields sum to 360 bytes, with 268 bytes of padding before the
    ''' 32-byte usage string at offset 328.
    ''' </summary>
    Public Class FUNCTIONS_BLOCK

        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public period As Single
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Enum)>
        Public scale_period_by As Short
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

    ''' <summary>
    ''' 44 bytes: 32 for two enums, scale flags and two colour triples, plus 12 for the permutations
    ''' block field.
    ''' </summary>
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
        ''' 28 bytes per permutation: a 4-byte weight and two 12-byte colour triples.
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
    ''' 8 bytes per element: two Shorts and a 4-byte Integer.
    ''' </summary>
    Public Class PREDICTED_RESOURCES_BLOCK

        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)>
        Public type As Short
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)>
        Public resource_index As Short
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)>
        Public tag_index As Integer

    End Class

    ''' <summary>
    ''' One 160-byte element. The first 36 bytes are flags, response, an effect reference and
    ''' padding. A second response and flags pair, skip fraction, two Float2 pairs, a second effect,
    ''' padding, scale effects by and 2 more padding bytes run to 96. The noise values, detonation
    ''' effect and 24 padding bytes reach 144, and four friction and distance floats end the element
    ''' at 160.
    ''' </summary>
    Public Class MATERIAL_RESPONSES_BLOCK

        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public flags As Short
        <TagField("response", 1, TagFieldAttribute.FieldType.Enum)>
        Public response As Short
        <TagField("effect", 16, TagFieldAttribute.FieldType.TagReference)>
        Public effect As New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        ''' <summary>
        ''' response_1 and flags_1 repeat earlier labels but come in the reverse order of the first
        ''' pair, response before flags, so swapping them would shift their offsets.
        ''' </summary>
        <TagField("response", 1, TagFieldAttribute.FieldType.Enum)>
        Public response_1 As Short
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public flags_1 As Short
        ''' <summary>
        ''' The [0,1] range of skip fraction is only stated in the label; nothing in this class
        ''' limits the value.
        ''' </summary>
        <TagField("skip fraction:[0,1]", 1, TagFieldAttribute.FieldType.Float1)>
        Public skip_fraction As Single
        <TagField("between:degrees", 2, TagFieldAttribute.FieldType.Float2)>
        Public between As Single()
        ''' <summary>
        ''' And is a Visual Basic keyword, hence the underscore; like between, _and holds two
        ''' Singles, here in world units per second.
        ''' </summary>
        <TagField("and:world units per second", 2, TagFieldAttribute.FieldType.Float2)>
        Public _and As Single()
        <TagField("effect", 16, TagFieldAttribute.FieldType.TagReference)>
        Public effect_1 As New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("scale effects by", 1, TagFieldAttribute.FieldType.Enum)>
        Public scale_effects_by As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
        ''' <summary>
        ''' Angular noise is in degrees and velocity noise in world units per second, at offsets 96
        ''' and 100 of the element.
        ''' </summary>
        <TagField("angular noise:degrees", 1, TagFieldAttribute.FieldType.Float1)>
        Public angular_noise As Single
        <TagField("velocity noise:world units per second", 1, TagFieldAttribute.FieldType.Float1)>
        Public velocity_noise As Single
        <TagField("detonation effect", 16, TagFieldAttribute.FieldType.TagReference)>
        Public detonation_effect As New TAG_REFERENCE
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()
        ''' <summary>
        ''' The four friction and distance Singles fill offsets 144 to 160, the end of the element.
        ''' </summary>
        <TagField("initial friction", 1, TagFieldAttribute.FieldType.Float1)>
        Public initial_friction As Single
        <TagField("maximum distance", 1, TagFieldAttribute.FieldType.Float1)>
        Public maximum_distance As Single
        <TagField("parallel friction", 1, TagFieldAttribute.FieldType.Float1)>
        Public parallel_friction As Single
        <TagField("perpendicular friction", 1, TagFieldAttribute.FieldType.Float1)>
        Public perpendicular_friction As Single

    End Class

End Class
