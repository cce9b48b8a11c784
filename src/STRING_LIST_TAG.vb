''' <summary>
''' Declares a string_list tag whose 12-byte header is one list of STRING_REFERENCES_BLOCK elements,
''' each holding a single DATA_CONTAINER for its string.
''' </summary>
<Tag("string_list", "str#", "????", "????", 1, 12)> Public Class STRING_LIST_TAG
    Inherits HaloTag

#Region " Structures "

    Public Class STRING_REFERENCES_BLOCK
        ''' <summary>
        ''' String is a VB keyword, hence the name _string. This one container makes up the 20 bytes
        ''' per element stated on string_references.
        ''' </summary>
        <TagField("string", 1, TagFieldAttribute.FieldType.Prestructure)> Public _string As New DATA_CONTAINER
    End Class

#End Region

#Region " Enums "


#End Region

#Region " Constants "

    Public Const Extension As String = "string_list"
    Public Const FourCC As String = "str#"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = 12

#End Region

#Region " Flags "


#End Region


#Region " Fields "
    <TagField("string references", 20, TagFieldAttribute.FieldType.Block)> Public string_references As List(Of STRING_REFERENCES_BLOCK)
#End Region

#Region " Field Accessors "


#End Region

End Class
