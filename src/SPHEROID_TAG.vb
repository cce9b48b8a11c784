''' <summary>
''' Declares a spheroid tag whose whole 4-byte header is one padding field, so it holds no named
''' settings of its own.
''' </summary>
<Tag("spheroid", "boom", "????", "????", 1, 4)> Public Class SPHEROID_TAG
    Inherits HaloTag

#Region " Structures "


#End Region

#Region " Enums "


#End Region

#Region " Constants "

    Public Const Extension As String = "spheroid"
    Public Const FourCC As String = "boom"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 1
    ''' <summary>
    ''' The 4 equals the byte count of the single padding field.
    ''' </summary>
    Public Const HeaderLength As Integer = 4

#End Region

#Region " Flags "


#End Region


#Region " Fields "
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
#End Region

#Region " Field Accessors "


#End Region

End Class
