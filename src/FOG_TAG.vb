''' <summary>
''' Maps the fog tag onto a HaloTag subclass with no nested lists: one flat header of densities,
''' distances, gradients, color, movement multipliers, a map reference with its scale and animation
''' period, wind settings and two sound references, with padding fields filling the gaps between
''' them.
''' </summary>
<Tag(FOG_TAG.Extension, FOG_TAG.FourCC, FOG_TAG.ParentFourCC, FOG_TAG.GrandParentFourCC, FOG_TAG.Version, FOG_TAG.HeaderLength)>
Public Class FOG_TAG : Inherits HaloTag

#Region " Tag Definition "
    ''' <summary>
    ''' FourCC "fog " ends in a space so the code stays four characters; trimming it would change
    ''' the value.
    ''' </summary>
    Public Const Extension As String = "fog",
                  FourCC As String = "fog ",
                  ParentFourCC As String = "????",
                  GrandParentFourCC As String = "????"

    ''' <summary>
    ''' HeaderLength 396 is every field below summed: 120 bytes come before the first color, the
    ''' total reaches 156 after start distance and 276 after the sound references, and the final 120
    ''' bytes of padding bring it to 396.
    ''' </summary>
    Public Const Version As Short = 1,
                 HeaderLength As Integer = 396
#End Region
#Region " Tag Structure "
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    ''' <summary>
    ''' The 4-, 76- and 4-byte paddings are three separate fields, 84 bytes in all between flags and
    ''' maximum density.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    <TagField("", 76, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    ''' <summary>
    ''' Ranges such as [0,1] sit only in the label text; the field itself is a plain Single.
    ''' </summary>
    <TagField("maximum density:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_density As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
    <TagField("opaque distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public opaque_distance As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    <TagField("opaque depth:world units", 1, TagFieldAttribute.FieldType.Float1)> Public opaque_depth As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()
    <TagField("distance to water plane:world units", 1, TagFieldAttribute.FieldType.Float1)> Public distance_to_water_plane As Single
    ''' <summary>
    ''' Two fields carry the label "color": this three-Single Float3 and the later Int1 color_1, a
    ''' single Integer.
    ''' </summary>
    <TagField("color", 3, TagFieldAttribute.FieldType.Float3)> Public color As Single()
    ''' <summary>
    ''' flags_1 is a 16-bit WordFlags Short, separate from the 32-bit flags at the top of the
    ''' header.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
    <TagField("layer count:[0,4]", 1, TagFieldAttribute.FieldType.Short1)> Public layer_count As Short
    <TagField("distance gradient:world units", 2, TagFieldAttribute.FieldType.Float2)> Public distance_gradient As Single()
    <TagField("density gradient:[0,1]", 2, TagFieldAttribute.FieldType.Float2)> Public density_gradient As Single()
    <TagField("start distance from fog plane:world units", 1, TagFieldAttribute.FieldType.Float1)> Public start_distance_from_fog_plane As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
    <TagField("color", 1, TagFieldAttribute.FieldType.Int1)> Public color_1 As Integer
    <TagField("rotation multiplier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public rotation_multiplier As Single
    <TagField("strafing multiplier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public strafing_multiplier As Single
    <TagField("zoom multiplier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public zoom_multiplier As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()
    <TagField("map scale", 1, TagFieldAttribute.FieldType.Float1)> Public map_scale As Single
    <TagField("map", 16, TagFieldAttribute.FieldType.TagReference)> Public map As New TAG_REFERENCE
    <TagField("animation period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public animation_period As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()
    <TagField("wind velocity:world units per second", 2, TagFieldAttribute.FieldType.Float2)> Public wind_velocity As Single()
    <TagField("wind period:seconds", 2, TagFieldAttribute.FieldType.Float2)> Public wind_period As Single()
    <TagField("wind acceleration weight:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public wind_acceleration_weight As Single
    <TagField("wind perpendicular weight:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public wind_perpendicular_weight As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_9 As Byte()
    <TagField("background sound", 16, TagFieldAttribute.FieldType.TagReference)> Public background_sound As New TAG_REFERENCE
    <TagField("sound environment", 16, TagFieldAttribute.FieldType.TagReference)> Public sound_environment As New TAG_REFERENCE
    <TagField("", 120, TagFieldAttribute.FieldType.Padding)> Public padding_10 As Byte()
#End Region
End Class
