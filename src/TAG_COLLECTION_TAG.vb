''' <summary>
''' Declares the tagc tag, which holds one list of tag references; the attribute and the matching
''' constants give its extension, FourCC, version 1 and header length 12.
''' </summary>
<Tag("tag_collection", "tagc", "????", "????", 1, 12)>
Public Class TAG_COLLECTION_TAG
    Inherits HaloTag

    Public Const Extension As String = "tag_collection"
    Public Const FourCC As String = "tagc"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    Public Const HeaderLength As Integer = 12

    ''' <summary>
    ''' Each element holds one reference, which FromTagFile resolves through the index.
    ''' </summary>
    <TagField("tag references", 16, TagFieldAttribute.FieldType.Block)>
    Public tag_references As List(Of TAG_REFERENCES_BLOCK)

    Public Class TAG_REFERENCES_BLOCK
        <TagField("tag", 16, TagFieldAttribute.FieldType.TagReference)>
        Public tag As New TAG_REFERENCE
    End Class

End Class
