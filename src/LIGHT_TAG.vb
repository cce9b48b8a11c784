''' <summary>
''' Lays out the light tag using fixed-size fields only, with no blocks: flags, radius and angle
''' values, colour bounds, two cube-map references with texture animation, yaw, roll and pitch
''' functions with periods, a lens flare reference, intensity, colour and duration. The widths sum
''' exactly to HeaderLength 352, so every header byte belongs to a named field or to padding.
''' </summary>
<Tag(LIGHT_TAG.Extension,
     LIGHT_TAG.FourCC,
     LIGHT_TAG.ParentFourCC,
     LIGHT_TAG.GrandParentFourCC,
     LIGHT_TAG.Version,
     LIGHT_TAG.HeaderLength)>
Public Class LIGHT_TAG
    Inherits HaloTag

    Public Const Extension As String = "light",
                 FourCC As String = "ligh",
                 ParentFourCC As String = "????",
                 GrandParentFourCC As String = "????"
    ''' <summary>
    ''' Version 3, the highest among these tags.
    ''' </summary>
    Public Const Version As Short = 3,
                 HeaderLength As Integer = 352

    ''' <summary>
    ''' 32-bit flag word, the same width as interpolation_flags below.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
    Public flags As Integer

    <TagField("radius", 1, TagFieldAttribute.FieldType.Float1)>
    Public radius As Single

    ''' <summary>
    ''' Two floats, 8 bytes.
    ''' </summary>
    <TagField("radius modifer", 2, TagFieldAttribute.FieldType.Float2)>
    Public radius_modifer As Single()

    <TagField("falloff angle", 1, TagFieldAttribute.FieldType.Float1)>
    Public falloff_angle As Single

    <TagField("cutoff angle", 1, TagFieldAttribute.FieldType.Float1)>
    Public cutoff_angle As Single

    <TagField("lens flare only radius", 1, TagFieldAttribute.FieldType.Float1)>
    Public lens_flare_only_radius As Single

    <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
    Public padding As Byte()

    <TagField("interpolation flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
    Public interpolation_flags As Integer

    ''' <summary>
    ''' Four floats each, 16 bytes; with the 12 padding bytes after them, the colour bounds end at
    ''' offset 100.
    ''' </summary>
    <TagField("color lower bound", 4, TagFieldAttribute.FieldType.Float4)>
    Public color_lower_bound As Single()

    <TagField("color upper bound", 4, TagFieldAttribute.FieldType.Float4)>
    Public color_upper_bound As Single()

    <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
    Public padding_1 As Byte()

    <TagField("primary cube map", 16, TagFieldAttribute.FieldType.TagReference)>
    Public primary_cube_map As New TAG_REFERENCE

    ''' <summary>
    ''' Each animation group here is a 2-byte padding, a 2-byte enum and a 4-byte period, 8 bytes in
    ''' all; the padding comes before the enum, unlike the lens flare layout.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_2 As Byte()

    <TagField("texture animation function", 1, TagFieldAttribute.FieldType.Enum)>
    Public texture_animation_function As Short

    <TagField("texture animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
    Public texture_animation_period As Single

    <TagField("secondary cube map", 16, TagFieldAttribute.FieldType.TagReference)>
    Public secondary_cube_map As New TAG_REFERENCE

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_3 As Byte()

    <TagField("yaw function", 1, TagFieldAttribute.FieldType.Enum)>
    Public yaw_function As Short

    <TagField("yaw period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
    Public yaw_period As Single

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_4 As Byte()

    <TagField("roll function", 1, TagFieldAttribute.FieldType.Enum)>
    Public roll_function As Short

    <TagField("roll period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
    Public roll_period As Single

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_5 As Byte()

    <TagField("pitch function", 1, TagFieldAttribute.FieldType.Enum)>
    Public pitch_function As Short

    <TagField("pitch period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
    Public pitch_period As Single

    <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
    Public padding_6 As Byte()

    <TagField("lens flare", 16, TagFieldAttribute.FieldType.TagReference)>
    Public lens_flare As New TAG_REFERENCE

    <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
    Public padding_7 As Byte()

    <TagField("intensity", 1, TagFieldAttribute.FieldType.Float1)>
    Public intensity As Single

    ''' <summary>
    ''' Three floats, 12 bytes, unlike the four-float colour bounds above.
    ''' </summary>
    <TagField("color", 3, TagFieldAttribute.FieldType.Float3)>
    Public color As Single()

    <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
    Public padding_8 As Byte()

    <TagField("duration:seconds", 1, TagFieldAttribute.FieldType.Float1)>
    Public duration As Single

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_9 As Byte()

    ''' <summary>
    ''' Here too, 2 padding bytes come before the enum.
    ''' </summary>
    <TagField("falloff function", 1, TagFieldAttribute.FieldType.Enum)>
    Public falloff_function As Short

    <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
    Public padding_10 As Byte()

    ''' <summary>
    ''' The final 8 and 92 padding bytes take the layout from offset 260 to 352.
    ''' </summary>
    <TagField("", 92, TagFieldAttribute.FieldType.Padding)>
    Public padding_11 As Byte()

End Class
