''' <summary>
''' Lays out the input_device_defaults tag: a device type and a flag word of two bytes each, then
''' two data fields. HeaderLength is 44, so after the first 4 bytes the two data fields take the
''' remaining 40.
''' </summary>
<Tag(INPUT_DEVICE_DEFAULTS_TAG.Extension,
     INPUT_DEVICE_DEFAULTS_TAG.FourCC,
     INPUT_DEVICE_DEFAULTS_TAG.ParentFourCC,
     INPUT_DEVICE_DEFAULTS_TAG.GrandParentFourCC,
     INPUT_DEVICE_DEFAULTS_TAG.Version,
     INPUT_DEVICE_DEFAULTS_TAG.HeaderLength)>
Public Class INPUT_DEVICE_DEFAULTS_TAG
    Inherits HaloTag

    Public Const Extension As String = "input_device_defaults",
                 FourCC As String = "devc",
                 ParentFourCC As String = "????",
                 GrandParentFourCC As String = "????"
    Public Const Version As Short = 1,
                 HeaderLength As Integer = 44

    <TagField("device type", 1, TagFieldAttribute.FieldType.Enum)>
    Public device_type As Short

    <TagField("flags*", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flags As Short

    ''' <summary>
    ''' Both DATA_CONTAINER fields are created with New, so neither is Nothing on a fresh instance.
    ''' </summary>
    <TagField("device id", 1, TagFieldAttribute.FieldType.Prestructure)>
    Public device_id As DATA_CONTAINER = New DATA_CONTAINER()

    <TagField("profile", 1, TagFieldAttribute.FieldType.Prestructure)>
    Public profile As DATA_CONTAINER = New DATA_CONTAINER()

End Class
