' Describes a material effects tag as a list of effect entries. Each entry holds a list of
' materials, and each material pairs an effect reference with a sound reference.
Imports Arsenic.TagFieldAttribute

''' <summary>
''' &amp;H8C is 140 bytes: 12 for the effects Block field plus 128 of padding.
''' </summary>
<Tag("material_effects", "foot", "????", "????", 1, &H8C)> Public Class MATERIAL_EFFECTS_TAG : Inherits HaloTag
    Public Const Extension As String = "material_effects"
    Public Const FourCC As String = "foot"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = &H8C

    <TagField("effects", 28, FieldType.Block)> Public effects As List(Of EFFECTS_BLOCK)
    <TagField("", 128, FieldType.Padding)> Public padding() As Byte

    Public Class EFFECTS_BLOCK
        ''' <summary>
        ''' Each effect is 28 bytes: 12 for this nested Block field and 16 of padding. Each material
        ''' is 16+16+16 = 48.
        ''' </summary>
        <TagField("materials", 48, FieldType.Block)> Public materials As List(Of MATERIALS_BLOCK)
        <TagField("", 16, FieldType.Padding)> Public padding() As Byte

        Public Class MATERIALS_BLOCK
            <TagField("effect", 16, FieldType.TagReference)> Public effect As New TAG_REFERENCE
            <TagField("sound", 16, FieldType.TagReference)> Public sound As New TAG_REFERENCE
            <TagField("", 16, FieldType.Padding)> Public padding() As Byte
        End Class
    End Class
End Class
