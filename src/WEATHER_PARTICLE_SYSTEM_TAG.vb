''' <summary>
''' Describes the weather particle system tag layout for the HaloTag base. The attribute repeats the
''' constants below: extension, four-character code, version 1 and a 48-byte header. Each TagField
''' attribute gives one field's label, a count and its storage kind, and the declared sizes add up
''' to the lengths stated for the header and for each entry. The header holds a flags DWord, 32
''' padding bytes and a list of PARTICLE_TYPES_BLOCK entries.
''' </summary>
<Tag("weather_particle_system", "rain", "????", "????", 1, 48)>
Public Class WEATHER_PARTICLE_SYSTEM_TAG
    Inherits HaloTag
    Public Const Extension As String = "weather_particle_system"
    Public Const FourCC As String = "rain"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' The flags DWord (4 bytes) plus 32 padding bytes leave 12 of these 48 bytes for the particle
    ''' types field.
    ''' </summary>
    Public Const HeaderLength As Integer = 48
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' 604 matches one PARTICLE_TYPES_BLOCK entry. Counting Integer as 4 bytes, Short as 2 and
    ''' Single as 4, and taking the string, padding and tag reference numbers as byte counts, its
    ''' fields total exactly 604.
    ''' </summary>
    <TagField("particle types", 604, TagFieldAttribute.FieldType.Block)> Public particle_types As List(Of PARTICLE_TYPES_BLOCK)

    ''' <summary>
    ''' One entry of the particle types list. For example, the name takes bytes 0-31, flags 32-35
    ''' and the eight fade floats 36-67, so the 96 padding bytes start at 68.
    ''' </summary>
    Public Class PARTICLE_TYPES_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        ''' <summary>
        ''' fade through fade_7 follow the labels in order: distance bounds first, then height
        ''' bounds, each as fade-in start and end then fade-out start and end, all in world units.
        ''' </summary>
        <TagField("fade-in start distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public fade As Single
        <TagField("fade-in end distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public fade_1 As Single
        <TagField("fade-out start distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public fade_2 As Single
        <TagField("fade-out end distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public fade_3 As Single
        <TagField("fade-in start height:world units", 1, TagFieldAttribute.FieldType.Float1)> Public fade_4 As Single
        <TagField("fade-in end height:world units", 1, TagFieldAttribute.FieldType.Float1)> Public fade_5 As Single
        <TagField("fade-out start height:world units", 1, TagFieldAttribute.FieldType.Float1)> Public fade_6 As Single
        <TagField("fade-out end height:world units", 1, TagFieldAttribute.FieldType.Float1)> Public fade_7 As Single
        <TagField("", 96, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        ''' <summary>
        ''' Float2 fields are arrays of two Singles, and they stay Nothing until something fills
        ''' them.
        ''' </summary>
        <TagField("particle count:particles per cubic world unit", 2, TagFieldAttribute.FieldType.Float2)> Public particle_count() As Single
        ''' <summary>
        ''' Tag references are created with the entry, unlike the arrays, so they are never Nothing
        ''' on a new instance.
        ''' </summary>
        <TagField("physics", 16, TagFieldAttribute.FieldType.TagReference)> Public physics As New TAG_REFERENCE
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("acceleration magnitude", 2, TagFieldAttribute.FieldType.Float2)> Public acceleration_magnitude() As Single
        <TagField("acceleration turning rate", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_turning_rate As Single
        <TagField("acceleration change rate", 1, TagFieldAttribute.FieldType.Float1)> Public acceleration_change_rate As Single
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("particle radius:world units", 2, TagFieldAttribute.FieldType.Float2)> Public particle_radius() As Single
        <TagField("animation rate:frames per second", 2, TagFieldAttribute.FieldType.Float2)> Public animation_rate() As Single
        <TagField("rotation rate:degrees per second", 2, TagFieldAttribute.FieldType.Float2)> Public rotation_rate() As Single
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("color lower bound", 4, TagFieldAttribute.FieldType.Float4)> Public color_lower_bound() As Single
        <TagField("color upper bound", 4, TagFieldAttribute.FieldType.Float4)> Public color_upper_bound() As Single
        <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        <TagField("sprite bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public sprite_bitmap As New TAG_REFERENCE
        ''' <summary>
        ''' Enums are held as raw Short values; no member names for them are defined here.
        ''' </summary>
        <TagField("render mode", 1, TagFieldAttribute.FieldType.Enum)> Public render_mode As Short
        <TagField("render direction source", 1, TagFieldAttribute.FieldType.Enum)> Public render_direction_source As Short
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
        ''' <summary>
        ''' Word flags are Shorts (2 bytes), unlike the DWord flags near the top of the entry, which
        ''' is an Integer.
        ''' </summary>
        <TagField("shader flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public shader_flags As Short
        <TagField("framebuffer blend function", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_function As Short
        <TagField("framebuffer fade mode", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_fade_mode As Short
        <TagField("map flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public map_flags As Short
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
        <TagField("bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public bitmap As New TAG_REFERENCE
        <TagField("anchor", 1, TagFieldAttribute.FieldType.Enum)> Public anchor As Short
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
        ''' <summary>
        ''' u through u_4 follow the five u-animation labels in order. The v and rotation groups
        ''' repeat that pattern, and rotation adds a two-float center in rotation_5.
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
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
        ''' <summary>
        ''' Sits at byte 580 of the entry; the 20 padding bytes after it bring the total to 604.
        ''' </summary>
        <TagField("zsprite radius scale", 1, TagFieldAttribute.FieldType.Float1)> Public zsprite_radius_scale As Single
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    End Class
End Class
