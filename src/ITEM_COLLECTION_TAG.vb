' Lays out the item_collection tag: a block of weighted item entries, a spawn time and padding.
' Each entry holds a float weight and a 16-byte tag reference between two 32-byte paddings, so it
' is 84 bytes, the figure on the block field. HeaderLength 92 leaves 12 bytes for the block field
' after the 2, 2 and 76 bytes that follow it.
Imports System.Runtime.InteropServices

<Tag(ITEM_COLLECTION_TAG.Extension,
     ITEM_COLLECTION_TAG.FourCC,
     ITEM_COLLECTION_TAG.ParentFourCC,
     ITEM_COLLECTION_TAG.GrandParentFourCC,
     ITEM_COLLECTION_TAG.Version,
     ITEM_COLLECTION_TAG.HeaderLength)>
Public Class ITEM_COLLECTION_TAG
    Inherits HaloTag

    Public Const Extension As String = "item_collection",
                 FourCC As String = "itmc",
                 ParentFourCC As String = "????",
                 GrandParentFourCC As String = "????"
    ''' <summary>
    ''' Version is 0 here, while the other tags here use 1 or higher.
    ''' </summary>
    Public Const Version As Short = 0,
                 HeaderLength As Integer = 92

    <TagField("item permutations", 84, TagFieldAttribute.FieldType.Block)>
    Public item_permutations As List(Of ITEM_PERMUTATIONS_BLOCK)

    ''' <summary>
    ''' Signed 16-bit seconds; by its label, 0 selects the default time.
    ''' </summary>
    <TagField("spawn time (in seconds, 0 = default)", 1, TagFieldAttribute.FieldType.Short1)>
    Public spawn_time As Short

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding As Byte()

    <TagField("", 76, TagFieldAttribute.FieldType.Padding)>
    Public padding_1 As Byte()

    Public Class ITEM_PERMUTATIONS_BLOCK
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()

        <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)>
        Public weight As Single

        <TagField("item^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public item As TAG_REFERENCE = New TAG_REFERENCE()

        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()

    End Class


End Class
