''' <summary>
''' Lays out the lens_flare tag: angles, occlusion and fade distances, one bitmap reference, a
''' rotation function, scales and a block of 128-byte reflection entries. The fixed fields take 228
''' of the 240 header bytes, leaving 12 for the reflections block field. Labels carry their unit
''' after a colon, such as degrees or world units.
''' </summary>
<Tag(LENS_FLARE_TAG.Extension,
     LENS_FLARE_TAG.FourCC,
     LENS_FLARE_TAG.ParentFourCC,
     LENS_FLARE_TAG.GrandParentFourCC,
     LENS_FLARE_TAG.Version,
     LENS_FLARE_TAG.HeaderLength)>
Public Class LENS_FLARE_TAG
    Inherits HaloTag

    Public Const Extension As String = "lens_flare",
                 FourCC As String = "lens",
                 ParentFourCC As String = "????",
                 GrandParentFourCC As String = "????"
    ''' <summary>
    ''' Running offsets: the bitmap reference ends at 48, padding_3 ends at 128, and the reflections
    ''' field starts at 196.
    ''' </summary>
    Public Const Version As Short = 2,
                 HeaderLength As Integer = 240

    <TagField("falloff angle:degrees", 1, TagFieldAttribute.FieldType.Float1)>
    Public falloff_angle As Single

    <TagField("cutoff angle:degrees", 1, TagFieldAttribute.FieldType.Float1)>
    Public cutoff_angle As Single

    <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
    Public padding As Byte()

    <TagField("occlusion radius:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public occlusion_radius As Single

    ''' <summary>
    ''' Enum in a 16-bit Short, followed by 2 padding bytes so near_fade_distance starts at offset
    ''' 24.
    ''' </summary>
    <TagField("occlusion offset direction", 1, TagFieldAttribute.FieldType.Enum)>
    Public occlusion_offset_direction As Short

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_1 As Byte()

    <TagField("near fade distance:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public near_fade_distance As Single

    <TagField("far fade distance:world units", 1, TagFieldAttribute.FieldType.Float1)>
    Public far_fade_distance As Single

    ''' <summary>
    ''' As New creates the reference during construction, just as the explicit New does in other tag
    ''' classes.
    ''' </summary>
    <TagField("bitmap", 16, TagFieldAttribute.FieldType.TagReference)>
    Public bitmap As New TAG_REFERENCE

    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flags As Short

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_2 As Byte()

    <TagField("", 76, TagFieldAttribute.FieldType.Padding)>
    Public padding_3 As Byte()

    ''' <summary>
    ''' As with occlusion_offset_direction, the enum Short is followed by 2 padding bytes so the
    ''' next float starts at offset 132.
    ''' </summary>
    <TagField("rotation function", 1, TagFieldAttribute.FieldType.Enum)>
    Public rotation_function As Short

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_4 As Byte()

    <TagField("rotation function scale:degrees", 1, TagFieldAttribute.FieldType.Float1)>
    Public rotation_function_scale As Single

    <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
    Public padding_5 As Byte()

    <TagField("horizontal scale", 1, TagFieldAttribute.FieldType.Float1)>
    Public horizontal_scale As Single

    <TagField("vertical scale", 1, TagFieldAttribute.FieldType.Float1)>
    Public vertical_scale As Single

    <TagField("", 28, TagFieldAttribute.FieldType.Padding)>
    Public padding_6 As Byte()

    ''' <summary>
    ''' Elements are REFLECTIONS_BLOCK entries; 128 is the byte size of one entry.
    ''' </summary>
    <TagField("reflections", 128, TagFieldAttribute.FieldType.Block)>
    Public reflections As List(Of REFLECTIONS_BLOCK)

    <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
    Public padding_7 As Byte()


    ''' <summary>
    ''' One reflection entry; its widths sum to 128
    ''' (2+2+2+2+20+4+4+4+8+2+2+8+2+2+16+16+16+2+2+4+4+4), the figure on reflections.
    ''' </summary>
    Public Class REFLECTIONS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public flags As Short

        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()

        <TagField("bitmap index", 1, TagFieldAttribute.FieldType.Short1)>
        Public bitmap_index As Short

        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()

        <TagField("", 20, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()

        <TagField("position:along flare axis", 1, TagFieldAttribute.FieldType.Float1)>
        Public position As Single

        <TagField("rotation offset:degrees", 1, TagFieldAttribute.FieldType.Float1)>
        Public rotation_offset As Single

        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()

        ''' <summary>
        ''' Two floats, 8 bytes; brightness below has the same shape.
        ''' </summary>
        <TagField("radius:world units", 2, TagFieldAttribute.FieldType.Float2)>
        Public radius As Single()

        <TagField("radius scaled by", 1, TagFieldAttribute.FieldType.Enum)>
        Public radius_scaled_by As Short

        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_4 As Byte()

        ''' <summary>
        ''' The label gives a 0 to 1 range, but the Single array accepts any values.
        ''' </summary>
        <TagField("brightness:[0,1]", 2, TagFieldAttribute.FieldType.Float2)>
        Public brightness As Single()

        <TagField("brightness scaled by", 1, TagFieldAttribute.FieldType.Enum)>
        Public brightness_scaled_by As Short

        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_5 As Byte()

        ''' <summary>
        ''' Three four-float colours follow, 16 bytes each.
        ''' </summary>
        <TagField("tint color", 4, TagFieldAttribute.FieldType.Float4)>
        Public tint_color_1 As Single()

        <TagField("color lower bound", 4, TagFieldAttribute.FieldType.Float4)>
        Public color_lower_bound As Single()

        <TagField("color upper bound", 4, TagFieldAttribute.FieldType.Float4)>
        Public color_upper_bound As Single()

        ''' <summary>
        ''' A second WordFlags field in the same entry, named flags_1 because flags is already taken
        ''' at the top of the class.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public flags_1 As Short

        <TagField("animation function", 1, TagFieldAttribute.FieldType.Enum)>
        Public animation_function As Short

        ''' <summary>
        ''' Period and phase are in seconds, according to their labels.
        ''' </summary>
        <TagField("animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public animation_period As Single

        <TagField("animation phase:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public animation_phase As Single

        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding_6 As Byte()

    End Class

End Class
