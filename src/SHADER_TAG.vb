''' <summary>
''' Structure of a shader.
''' </summary>
<Tag("shader", "shdr", "????", "????", 1, 40)>
Public Class SHADER_TAG : Inherits HaloTag
    Public Const Extension As String = "shader"
    Public Const FourCC As String = "shdr"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' The fields below add up to 2+2+4+12+12+2+2+2+2 = 40 bytes. The other shader classes
    ''' redeclare these same fields at their start, and they use this class's FourCC, shdr, as their
    ''' ParentFourCC.
    ''' </summary>
    Public Const HeaderLength As Integer = 40

    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags As Short
    <TagField("detail level", 1, TagFieldAttribute.FieldType.Enum)> _
    Public detail_level As Short
    <TagField("power", 1, TagFieldAttribute.FieldType.Float1)> _
    Public power As Single
    <TagField("color of emitted light", 3, TagFieldAttribute.FieldType.Float3)> _
    Public color_of_emitted_light() As Single
    <TagField("tint color", 3, TagFieldAttribute.FieldType.Float3)> _
    Public tint_color() As Single
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> _
    Public flags_1 As Short
    <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)> _
    Public material_type As Short
    ''' <summary>
    ''' The two padding arrays fill offsets 36 to 39. The other shader classes keep the same
    ''' positions but label the first pair shader type index.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding() As Byte
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> _
    Public padding_1() As Byte
End Class
