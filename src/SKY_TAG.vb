''' <summary>
''' Declares the 208-byte header of a sky tag as TagField-attributed public fields on HaloTag, with
''' three nested element classes for the shader functions, animations and lights lists. The header
''' holds model and animation references, indoor and outdoor radiosity and fog settings, a fog
''' screen reference, and ends with the three lists. Each list field's attribute gives the byte size
''' of one element, which equals the sum of that class's fields. Each list takes 12 bytes in the
''' header.
''' </summary>
<Tag("sky", "sky ", "????", "????", 1, 208)> Public Class SKY_TAG
    Inherits HaloTag

#Region " Structures "

    ''' <summary>
    ''' 4 padding bytes plus a 32-byte name give the 36 bytes stated on shader_functions. This total
    ''' shows that a String field's count is its width in bytes.
    ''' </summary>
    Public Class SHADER_FUNCTIONS_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("global function name^", 32, TagFieldAttribute.FieldType.String)> Public global_function_name As String
    End Class

    ''' <summary>
    ''' 2+2+4+28 = 36 bytes, the size given on the animations field.
    ''' </summary>
    Public Class ANIMATIONS_BLOCK
        <TagField("animation index", 1, TagFieldAttribute.FieldType.Short1)> Public animation_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public period As Single
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    End Class

    ''' <summary>
    ''' 16+32+28+4+12+4+4+4+8+4 = 116 bytes, matching the lights field.
    ''' </summary>
    Public Class LIGHTS_BLOCK
        <TagField("lens flare", 16, TagFieldAttribute.FieldType.TagReference)> Public lens_flare As New TAG_REFERENCE
        <TagField("lens flare marker name", 32, TagFieldAttribute.FieldType.String)> Public lens_flare_marker_name As String
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        ''' <summary>
        ''' DWordFlags is held in a 4-byte Integer, whereas the WordFlags fields in the shader tags
        ''' use a 2-byte Short.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("color", 3, TagFieldAttribute.FieldType.Float3)> Public color() As Single
        <TagField("power", 1, TagFieldAttribute.FieldType.Float1)> Public power As Single
        <TagField("test distance", 1, TagFieldAttribute.FieldType.Float1)> Public test_distance As Single
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("direction", 2, TagFieldAttribute.FieldType.Float2)> Public direction() As Single
        <TagField("diameter", 1, TagFieldAttribute.FieldType.Float1)> Public diameter As Single
    End Class

#End Region

#Region " Enums "


#End Region

#Region " Constants "

    Public Const Extension As String = "sky"
    ''' <summary>
    ''' Unlike Extension, this value keeps a trailing space so that it has four characters.
    ''' </summary>
    Public Const FourCC As String = "sky "
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 1
    ''' <summary>
    ''' 208 is 172 bytes of fields through padding_3 plus 3 × 12 for the three lists.
    ''' </summary>
    Public Const HeaderLength As Integer = 208

#End Region

#Region " Flags "


#End Region


#Region " Fields "
    <TagField("model", 16, TagFieldAttribute.FieldType.TagReference)> Public model As New TAG_REFERENCE
    <TagField("animation_graph", 16, TagFieldAttribute.FieldType.TagReference)> Public animation_graph As New TAG_REFERENCE
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("indoor ambient radiosity color", 3, TagFieldAttribute.FieldType.Float3)> Public indoor_ambient_radiosity_color() As Single
    <TagField("indoor ambient radiosity power", 1, TagFieldAttribute.FieldType.Float1)> Public indoor_ambient_radiosity_power As Single
    <TagField("outdoor ambient radiosity color", 3, TagFieldAttribute.FieldType.Float3)> Public outdoor_ambient_radiosity_color() As Single
    <TagField("outdoor ambient radiosity power", 1, TagFieldAttribute.FieldType.Float1)> Public outdoor_ambient_radiosity_power As Single
    ''' <summary>
    ''' The outdoor fog group takes 12+8+4+4+4 = 32 bytes: color, 8 padding bytes, density, start
    ''' distance and opaque distance. The indoor fog group below repeats the same 32-byte layout.
    ''' </summary>
    <TagField("outdoor fog color", 3, TagFieldAttribute.FieldType.Float3)> Public outdoor_fog_color() As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("outdoor fog maximum density:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public outdoor_fog_maximum_density As Single
    <TagField("outdoor fog start distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public outdoor_fog_start_distance As Single
    <TagField("outdoor fog opaque distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public outdoor_fog_opaque_distance As Single
    <TagField("indoor fog color", 3, TagFieldAttribute.FieldType.Float3)> Public indoor_fog_color() As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("indoor fog maximum density:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public indoor_fog_maximum_density As Single
    <TagField("indoor fog start distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public indoor_fog_start_distance As Single
    <TagField("indoor fog opaque distance:world units", 1, TagFieldAttribute.FieldType.Float1)> Public indoor_fog_opaque_distance As Single
    <TagField("indoor fog screen", 16, TagFieldAttribute.FieldType.TagReference)> Public indoor_fog_screen As New TAG_REFERENCE
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    ''' <summary>
    ''' List fields are not created with New and stay Nothing until assigned.
    ''' </summary>
    <TagField("shader functions", 36, TagFieldAttribute.FieldType.Block)> Public shader_functions As List(Of SHADER_FUNCTIONS_BLOCK)
    <TagField("animations", 36, TagFieldAttribute.FieldType.Block)> Public animations As List(Of ANIMATIONS_BLOCK)
    <TagField("lights", 116, TagFieldAttribute.FieldType.Block)> Public lights As List(Of LIGHTS_BLOCK)
#End Region

#Region " Field Accessors "


#End Region

End Class
