' Describes the ustr tag layout with attributes. Its 12-byte header is a single block reference,
' and each entry of that block carries one DATA_CONTAINER.
Imports Magic.Core

<Tag("unicode_string_list", "ustr", "????", "????", 1, 12)>
Public Class UNICODE_STRING_LIST_TAG
    Inherits HaloTag
    Public Const Extension As String = "unicode_string_list"
    Public Const FourCC As String = "ustr"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Int16 = 1
    Public Const HeaderLength As Integer = 12

#Region "Blocks"
#Region "string references"
    Public Class STRING_REFERENCES_BLOCK
        <TagField("string", 1, TagFieldAttribute.FieldType.Prestructure)> Public _string As New DATA_CONTAINER
    End Class
#End Region
#End Region

#Region "Fields"
    ''' <summary>
    ''' 20 is the size of each entry in bytes, while the 1 on the inner field is a count.
    ''' </summary>
    <TagField("string references", 20, TagFieldAttribute.FieldType.Block)> Public string_references As List(Of STRING_REFERENCES_BLOCK)
#End Region
End Class
