''' <summary>
''' Declares the 108-byte layout of a bitmap tag as a HaloTag subclass, with two nested block
''' element types. SEQUENCES_BLOCK elements are 64 bytes, and each holds its own SPRITES_BLOCK list
''' of 32-byte elements. BITMAPS_BLOCK elements are 48 bytes. In declaration order, the
''' non-pixel-data fields of the header add up to 68 bytes, including two 12-byte block references.
''' That leaves the two BitmapPixelData containers 40 bytes between them, which is how the total
''' reaches HeaderLength.
''' </summary>
<Tag("bitmap", "bitm", "????", "????", 7, 108)> Public Class BITMAP_TAG
    Inherits HaloTag

    Public Const Extension As String = "bitmap"
    Public Const FourCC As String = "bitm"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"

    Public Const Version As Short = 7
    Public Const HeaderLength As Integer = 108

    <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type_1 As Short
    <TagField("format", 1, TagFieldAttribute.FieldType.Enum)> Public format_1 As Short
    <TagField("usage", 1, TagFieldAttribute.FieldType.Enum)> Public usage_1 As Short
    ''' <summary>
    ''' WordFlags takes 2 bytes in a Short, half the size of the DWordFlags used elsewhere.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("detail fade factor:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public detail_fade_factor As Single
    <TagField("sharpen amount:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public sharpen_amount As Single
    <TagField("bump height:repeats", 1, TagFieldAttribute.FieldType.Float1)> Public bump_height As Single
    <TagField("sprite budget size", 1, TagFieldAttribute.FieldType.Enum)> Public sprite_budget_size As Short
    <TagField("sprite budget count", 1, TagFieldAttribute.FieldType.Short1)> Public sprite_budget_count As Short
    <TagField("color plate width:pixels", 1, TagFieldAttribute.FieldType.Short1)> Public color_plate_width As Short
    <TagField("color plate height:pixels", 1, TagFieldAttribute.FieldType.Short1)> Public color_plate_height As Short
    ''' <summary>
    ''' Both BitmapPixelData fields start as new DATA_CONTAINER objects. Together they fill the 40
    ''' bytes between offsets 28 and 68.
    ''' </summary>
    <TagField("compressed color plate data", 1, TagFieldAttribute.FieldType.BitmapPixelData)> Public compressed_color_plate_data As DATA_CONTAINER = New DATA_CONTAINER
    <TagField("processed pixel data", 1, TagFieldAttribute.FieldType.BitmapPixelData)> Public processed_pixel_data As DATA_CONTAINER = New DATA_CONTAINER
    <TagField("blur filter size:[0,10] pixels", 1, TagFieldAttribute.FieldType.Float1)> Public blur_filter_size As Single
    <TagField("alpha bias:[-1,1]", 1, TagFieldAttribute.FieldType.Float1)> Public alpha_bias As Single
    <TagField("mipmap count:levels", 1, TagFieldAttribute.FieldType.Short1)> Public mipmap_count As Short
    <TagField("sprite usage", 1, TagFieldAttribute.FieldType.Enum)> Public sprite_usage As Short
    <TagField("sprite spacing", 1, TagFieldAttribute.FieldType.Short1)> Public sprite_spacing As Short
    ''' <summary>
    ''' These 2 bytes follow three Shorts at offsets 36 to 42 and place the sequences block
    ''' reference at offset 44.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' Each sequences element is 64 bytes: a 32-byte name, two Shorts, 16 padding bytes and the
    ''' 12-byte sprites reference.
    ''' </summary>
    <TagField("sequences", 64, TagFieldAttribute.FieldType.Block)> Public sequences As List(Of SEQUENCES_BLOCK)
    <TagField("bitmaps", 48, TagFieldAttribute.FieldType.Block)> Public bitmaps As List(Of BITMAPS_BLOCK)

    ''' <summary>
    ''' A sequence stores a first index and a count as plain Shorts. Nothing in this class checks
    ''' them against the bitmaps list.
    ''' </summary>
    Public Class SEQUENCES_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("first bitmap index", 1, TagFieldAttribute.FieldType.Short1)> Public first_bitmap_index As Short
        <TagField("bitmap count", 1, TagFieldAttribute.FieldType.Short1)> Public bitmap_count As Short
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("sprites", 32, TagFieldAttribute.FieldType.Block)> Public sprites As List(Of SPRITES_BLOCK)

        ''' <summary>
        ''' One sprite is 2 + 2 + 4 bytes before four Singles (16) and a Float2 registration point
        ''' (8), giving 32 bytes.
        ''' </summary>
        Public Class SPRITES_BLOCK
            <TagField("bitmap index", 1, TagFieldAttribute.FieldType.Short1)> Public bitmap_index As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            <TagField("left", 1, TagFieldAttribute.FieldType.Float1)> Public left As Single
            <TagField("right", 1, TagFieldAttribute.FieldType.Float1)> Public right As Single
            <TagField("top", 1, TagFieldAttribute.FieldType.Float1)> Public top As Single
            <TagField("bottom", 1, TagFieldAttribute.FieldType.Float1)> Public bottom As Single
            <TagField("registration point", 2, TagFieldAttribute.FieldType.Float2)> Public registration_point() As Single

        End Class

    End Class

    ''' <summary>
    ''' One element is 48 bytes. Signature and the seven Shorts through the padding fill 24. The
    ''' two-Integer BitmapDataBlock array takes 8, the SelfReference Integer takes 4, and 4 plus 8
    ''' padding bytes fill the rest.
    ''' </summary>
    Public Class BITMAPS_BLOCK
        <TagField("signature", 1, TagFieldAttribute.FieldType.Int1)> Public signature As Integer
        <TagField("width", 1, TagFieldAttribute.FieldType.Short1)> Public width As Short
        <TagField("height", 1, TagFieldAttribute.FieldType.Short1)> Public height As Short
        <TagField("depth", 1, TagFieldAttribute.FieldType.Short1)> Public depth As Short
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
        <TagField("format", 1, TagFieldAttribute.FieldType.Enum)> Public format As Short
        <TagField("flags*", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
        ''' <summary>
        ''' Here the registration point is a Short2 of 4 bytes, unlike the Float2 form used in
        ''' SPRITES_BLOCK.
        ''' </summary>
        <TagField("registration point", 2, TagFieldAttribute.FieldType.Short2)> Public registration_point() As Short
        <TagField("mipmap count", 1, TagFieldAttribute.FieldType.Short1)> Public mipmap_count As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        ''' <summary>
        ''' Declared as two Integers, 8 bytes, and left as Nothing until assigned.
        ''' </summary>
        <TagField("", 2, TagFieldAttribute.FieldType.BitmapDataBlock)> Public unknown() As Integer
        <TagField("", 1, TagFieldAttribute.FieldType.SelfReference)> Public unknown_1 As Integer
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte

    End Class

End Class
