''' <summary>
''' Maps the layout of an effect tag onto a HaloTag subclass: each public field carries a TagField
''' attribute giving a label, a count or byte width, and a field type, and the class-level Tag
''' attribute reads its identity from the constants below. A fixed header of flags, two loop event
''' Shorts and padding is followed by two lists, locations and events. Each EVENTS_BLOCK in turn
''' owns lists of PARTS_BLOCK and PARTICLES_BLOCK, so the data nests three levels deep.
''' </summary>
<Tag(EFFECT_TAG.Extension, EFFECT_TAG.FourCC, EFFECT_TAG.ParentFourCC, EFFECT_TAG.GrandParentFourCC, EFFECT_TAG.Version, EFFECT_TAG.HeaderLength)>
Public Class EFFECT_TAG : Inherits HaloTag

#Region " Tag Definition "
    ''' <summary>
    ''' The Tag attribute on the class takes these constants; FourCC is exactly four characters,
    ''' unlike the six-letter Extension.
    ''' </summary>
    Public Const Extension As String = "effect",
                  FourCC As String = "effe",
                  ParentFourCC As String = "????",
                  GrandParentFourCC As String = "????"

    ''' <summary>
    ''' HeaderLength equals the top-level fields summed: flags 4, the two loop event Shorts 4,
    ''' padding 32, then 12 for each of the locations and events lists, giving 40 + 24 = 64.
    ''' </summary>
    Public Const Version As Short = 4,
                 HeaderLength As Integer = 64
#End Region
#Region " Tag Structure "
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    <TagField("loop start event", 1, TagFieldAttribute.FieldType.Short1)> Public loop_start_event As Short
    <TagField("loop stop event", 1, TagFieldAttribute.FieldType.Short1)> Public loop_stop_event As Short
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    ''' <summary>
    ''' The 32 given for locations is the width of one LOCATIONS_BLOCK, whose only field is the
    ''' 32-wide marker name; like every List and array field in this file, it stays Nothing until
    ''' something assigns it.
    ''' </summary>
    <TagField("locations", 32, TagFieldAttribute.FieldType.Block)> Public locations As List(Of LOCATIONS_BLOCK)
    Public Class LOCATIONS_BLOCK
        <TagField("marker name^", 32, TagFieldAttribute.FieldType.String)> Public marker_name As String
    End Class
    ''' <summary>
    ''' The 68 for events sums one EVENTS_BLOCK: padding 4, skip fraction 4, two Float2 pairs of 8
    ''' each, padding 20, then 12 each for the parts and particles lists (44 + 24 = 68).
    ''' </summary>
    <TagField("events", 68, TagFieldAttribute.FieldType.Block)> Public events As List(Of EVENTS_BLOCK)
    Public Class EVENTS_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("skip fraction", 1, TagFieldAttribute.FieldType.Float1)> Public skip_fraction As Single
        <TagField("delay bounds:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public delay_bounds As Single()
        <TagField("duration bounds:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public duration_bounds As Single()
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        ''' <summary>
        ''' The 104 for parts adds up its fields: four Shorts 8, padding 16, type reference 16,
        ''' padding 24, velocity bounds 8, cone angle 4, angular bounds 8, radius bounds 8, padding
        ''' 4 and the two flag Integers 8.
        ''' </summary>
        <TagField("parts", 104, TagFieldAttribute.FieldType.Block)> Public parts As List(Of PARTS_BLOCK)
        Public Class PARTS_BLOCK
            ''' <summary>
            ''' This field and the next share the label "create in", so only the member names
            ''' create_in and create_in_1 tell them apart; each Enum is held in a 2-byte Short.
            ''' </summary>
            <TagField("create in", 1, TagFieldAttribute.FieldType.Enum)> Public create_in As Short
            <TagField("create in", 1, TagFieldAttribute.FieldType.Enum)> Public create_in_1 As Short
            <TagField("location", 1, TagFieldAttribute.FieldType.Short1)> Public location As Short
            <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
            <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
            ''' <summary>
            ''' Reference fields are created with New, so type is never Nothing on a fresh instance,
            ''' and each counts 16 toward its block's width.
            ''' </summary>
            <TagField("type^", 16, TagFieldAttribute.FieldType.TagReference)> Public type As New TAG_REFERENCE
            <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
            <TagField("velocity bounds:world units per second", 2, TagFieldAttribute.FieldType.Float2)> Public velocity_bounds As Single()
            <TagField("velocity cone angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public velocity_cone_angle As Single
            <TagField("angular velocity bounds:degrees per second", 2, TagFieldAttribute.FieldType.Float2)> Public angular_velocity_bounds As Single()
            <TagField("radius modifier bounds", 2, TagFieldAttribute.FieldType.Float2)> Public radius_modifier_bounds As Single()
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
            <TagField("A scales values:", 1, TagFieldAttribute.FieldType.DWordFlags)> Public A_scales_values As Integer
            <TagField("B scales values:", 1, TagFieldAttribute.FieldType.DWordFlags)> Public B_scales_values As Integer
        End Class
        ''' <summary>
        ''' The 232 for particles is its fields summed: six 2-byte members 12, direction 8, offset
        ''' 12, padding 52, particle type 16, flags 4, distribution function and padding 4, count 4,
        ''' distribution radius 8, padding 12, velocity 8, cone 4, angular 8, padding 8, radius 8,
        ''' padding 8, two tints 32, padding 16 and two flag words 8.
        ''' </summary>
        <TagField("particles", 232, TagFieldAttribute.FieldType.Block)> Public particles As List(Of PARTICLES_BLOCK)
        Public Class PARTICLES_BLOCK
            <TagField("create in", 1, TagFieldAttribute.FieldType.Enum)> Public create_in As Short
            <TagField("create in", 1, TagFieldAttribute.FieldType.Enum)> Public create_in_1 As Short
            <TagField("create", 1, TagFieldAttribute.FieldType.Enum)> Public create As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
            <TagField("location", 1, TagFieldAttribute.FieldType.Short1)> Public location As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
            <TagField("relative direction", 2, TagFieldAttribute.FieldType.Float2)> Public relative_direction As Single()
            <TagField("relative offset", 3, TagFieldAttribute.FieldType.Float3)> Public relative_offset As Single()
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
            <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
            <TagField("particle type^", 16, TagFieldAttribute.FieldType.TagReference)> Public particle_type As New TAG_REFERENCE
            <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
            <TagField("distribution function", 1, TagFieldAttribute.FieldType.Enum)> Public distribution_function As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
            ''' <summary>
            ''' count is a pair of Shorts (Short2), so it takes 4 bytes, not the 8 of the Float2
            ''' pairs around it.
            ''' </summary>
            <TagField("count", 2, TagFieldAttribute.FieldType.Short2)> Public count As Short()
            <TagField("distribution radius:world units", 2, TagFieldAttribute.FieldType.Float2)> Public distribution_radius As Single()
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()
            <TagField("velocity:world units per second", 2, TagFieldAttribute.FieldType.Float2)> Public velocity As Single()
            <TagField("velocity cone angle:degrees", 1, TagFieldAttribute.FieldType.Float1)> Public velocity_cone_angle As Single
            <TagField("angular velocity:degrees per second", 2, TagFieldAttribute.FieldType.Float2)> Public angular_velocity As Single()
            <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
            <TagField("radius:world units", 2, TagFieldAttribute.FieldType.Float2)> Public radius As Single()
            <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()
            <TagField("tint lower bound", 4, TagFieldAttribute.FieldType.Float4)> Public tint_lower_bound As Single()
            <TagField("tint upper bound", 4, TagFieldAttribute.FieldType.Float4)> Public tint_upper_bound As Single()
            <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()
            <TagField("A scales values:", 1, TagFieldAttribute.FieldType.DWordFlags)> Public A_scales_values As Integer
            <TagField("B scales values:", 1, TagFieldAttribute.FieldType.DWordFlags)> Public B_scales_values As Integer
        End Class
    End Class
#End Region
End Class
