''' <summary>
''' Describes the 504-byte grenade HUD interface tag as public TagField-annotated fields on a
''' HaloTag subclass, with nested classes for the elements of its four variable-length blocks. The
''' top level holds three similar display groups, a digit-format section, an overlay bitmap with
''' overlay and warning-sound blocks, and a final group of icon fields. For Block fields the
''' attribute number is the byte width of one element, not a count. Each nested class's fields add
''' up to that number when a nested Block field is counted as 12 bytes, the same width each Block
''' field takes in the 504-byte total.
''' </summary>
<Tag("grenade_hud_interface", "grhi", "????", "????", 1, 504)>
Public Class GRENADE_HUD_INTERFACE_TAG : Inherits HaloTag
    ''' <summary>
    ''' The six constants repeat the Tag attribute arguments in the same order and must be kept
    ''' equal to them.
    ''' </summary>
    Public Const Extension As String = "grenade_hud_interface"
    Public Const FourCC As String = "grhi"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 1
    ''' <summary>
    ''' 504 is the layout summed in order: the first display group ends at offset 140, the second at
    ''' 244 and the third at 312, and the last padding run covers 456 to 503.
    ''' </summary>
    Public Const HeaderLength As Integer = 504

    '-------TAG LAYOUT-------------------------
    <TagField("anchor", 1, TagFieldAttribute.FieldType.Enum)> Public anchor As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' Short2 is a two-Short array of 4 bytes; width_scale and height_scale follow at offsets 40
    ''' and 44.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale As Single
    ''' <summary>
    ''' WordFlags is a 2-byte flags field. The 2 and then 20 padding bytes after it bring
    ''' interface_bitmap to offset 72.
    ''' </summary>
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    <TagField("interface bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_bitmap As TAG_REFERENCE = New TAG_REFERENCE
    ''' <summary>
    ''' Colors are single 4-byte Integers (Int1), not arrays, so the two colors here take offsets 88
    ''' to 95.
    ''' </summary>
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color As Integer
    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color As Integer
    ''' <summary>
    ''' Two Singles come first, then number_of_flashes and flash_flags share one 4-byte slot, then
    ''' flash_length. This keeps every Single at a multiple of 4: 96, 100 and 108.
    ''' </summary>
    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period As Single
    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay As Single
    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes As Short
    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags As Short
    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length As Single
    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color As Integer
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    ''' <summary>
    ''' 480 is the byte width of one MULTITEX_OVERLAY_BLOCK element, not an element count. In the
    ''' 504-byte total this list field takes 12 bytes, at offset 124, and it is declared without an
    ''' initializer.
    ''' </summary>
    <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay As List(Of MULTITEX_OVERLAY_BLOCK)
    ''' <summary>
    ''' These 4 padding bytes close the first group at 140. The second group that starts here
    ''' repeats the first one field for field, except for the leading anchor and its 34 bytes of
    ''' padding, so it spans 104 bytes.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_1() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_1 As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_1 As Single
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_1 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    <TagField("interface bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_bitmap_1 As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color_1 As Integer
    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color_1 As Integer
    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period_1 As Single
    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay_1 As Single
    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes_1 As Short
    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags_1 As Short
    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length_1 As Single
    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color_1 As Integer
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index_1 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte
    ''' <summary>
    ''' The element type is MULTITEX_OVERLAY_1_BLOCK, which has the same layout as
    ''' MULTITEX_OVERLAY_BLOCK but is a distinct type. Elements of one list cannot be added to the
    ''' other without conversion.
    ''' </summary>
    <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay_1 As List(Of MULTITEX_OVERLAY_1_BLOCK)
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte
    ''' <summary>
    ''' The third group (244 to 311) keeps the anchor offset, scale, color and flash fields but has
    ''' no interface bitmap, sequence index or multitex overlay. Dropping those 36 bytes (16+4+12+4)
    ''' gives 68 bytes instead of 104.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_2() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_2 As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_2 As Single
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_2 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_12() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_13() As Byte
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color_2 As Integer
    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color_2 As Integer
    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period_2 As Single
    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay_2 As Single
    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes_2 As Short
    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags_2 As Short
    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length_2 As Single
    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color_2 As Integer
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_14() As Byte
    ''' <summary>
    ''' Char and CharFlags fields are single bytes, so these three settings and one padding byte
    ''' share offsets 312 to 315. Each holds 0 to 255.
    ''' </summary>
    <TagField("maximum number of digits", 1, TagFieldAttribute.FieldType.Char)> Public maximum_number_of_digits As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags As Byte
    <TagField("number of fractional digits", 1, TagFieldAttribute.FieldType.Char)> Public number_of_fractional_digits As Byte
    <TagField("", 1, TagFieldAttribute.FieldType.Padding)> Public padding_15() As Byte
    ''' <summary>
    ''' 12 padding bytes, then flash_cutoff as a Short padded to 4 bytes, bring overlay_bitmap to
    ''' offset 332.
    ''' </summary>
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_16() As Byte
    <TagField("flash cutoff", 1, TagFieldAttribute.FieldType.Short1)> Public flash_cutoff As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_17() As Byte
    <TagField("Overlay bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public overlay_bitmap As TAG_REFERENCE = New TAG_REFERENCE
    ''' <summary>
    ''' Each OVERLAYS_BLOCK element is 136 bytes wide and each WARNING_SOUNDS_BLOCK element is 56.
    ''' Both list fields take 12 bytes at the top level, at offsets 348 and 360.
    ''' </summary>
    <TagField("Overlays", 136, TagFieldAttribute.FieldType.Block)> Public overlays As List(Of OVERLAYS_BLOCK)
    <TagField("Warning sounds", 56, TagFieldAttribute.FieldType.Block)> Public warning_sounds As List(Of WARNING_SOUNDS_BLOCK)
    ''' <summary>
    ''' 68 padding bytes (372 to 439) come before the final icon fields.
    ''' </summary>
    <TagField("", 68, TagFieldAttribute.FieldType.Padding)> Public padding_18() As Byte
    ''' <summary>
    ''' Last group: two Shorts, a Short2 and a 4-byte color fill 440 to 451; then two single-byte
    ''' fields and a Short fill 452 to 455.
    ''' </summary>
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index_2 As Short
    <TagField("width offset", 1, TagFieldAttribute.FieldType.Short1)> Public width_offset As Short
    <TagField("offset from reference corner", 2, TagFieldAttribute.FieldType.Short2)> Public offset_from_reference_corner() As Short
    <TagField("override icon color", 1, TagFieldAttribute.FieldType.Int1)> Public override_icon_color As Integer
    ''' <summary>
    ''' The label gives a range of 0 to 30, narrower than the 0 to 255 a Byte can hold.
    ''' </summary>
    <TagField("frame rate [0,30]", 1, TagFieldAttribute.FieldType.Char)> Public frame_rate As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags_1 As Byte
    <TagField("text index", 1, TagFieldAttribute.FieldType.Short1)> Public text_index As Short
    ''' <summary>
    ''' 48 closing padding bytes take the layout from 456 to exactly 504.
    ''' </summary>
    <TagField("", 48, TagFieldAttribute.FieldType.Padding)> Public padding_19() As Byte

    ''' <summary>
    ''' One multitexture overlay element of 480 bytes. Its own fields total 468, and counting the
    ''' effectors Block field as 12 bytes reaches the 480 given in the parent's attribute.
    ''' </summary>
    Public Class MULTITEX_OVERLAY_BLOCK
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        ''' <summary>
        ''' type is declared with FieldType.Short1 rather than Enum, though both are 2 bytes wide.
        ''' </summary>
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)> Public [type] As Short
        <TagField("framebuffer blend func", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_func As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        ''' <summary>
        ''' The primary, secondary and tertiary settings come as parallel triples: anchors at 40 to
        ''' 45, then scales, offsets, tag references and wrap modes. The two blend-function enums
        ''' sit between the anchors and the scales.
        ''' </summary>
        <TagField("primary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public primary_anchor As Short
        <TagField("secondary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_anchor As Short
        <TagField("tertiary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public tertiary_anchor As Short
        <TagField("0 to 1 blend func", 1, TagFieldAttribute.FieldType.Enum)> Public _0_to_1_blend_func As Short
        <TagField("1 to 2 blend func", 1, TagFieldAttribute.FieldType.Enum)> Public _1_to_2_blend_func As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        ''' <summary>
        ''' Each scale and offset is a two-Single array of 8 bytes, six in all, covering offsets 52
        ''' to 99.
        ''' </summary>
        <TagField("primary scale", 2, TagFieldAttribute.FieldType.Float2)> Public primary_scale() As Single
        <TagField("secondary scale", 2, TagFieldAttribute.FieldType.Float2)> Public secondary_scale() As Single
        <TagField("tertiary scale", 2, TagFieldAttribute.FieldType.Float2)> Public tertiary_scale() As Single
        <TagField("primary offset", 2, TagFieldAttribute.FieldType.Float2)> Public primary_offset() As Single
        <TagField("secondary offset", 2, TagFieldAttribute.FieldType.Float2)> Public secondary_offset() As Single
        <TagField("tertiary offset", 2, TagFieldAttribute.FieldType.Float2)> Public tertiary_offset() As Single
        ''' <summary>
        ''' The three tag references are created with New when an element is constructed and occupy
        ''' offsets 100 to 147.
        ''' </summary>
        <TagField("primary", 16, TagFieldAttribute.FieldType.TagReference)> Public primary As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("secondary", 16, TagFieldAttribute.FieldType.TagReference)> Public secondary As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("tertiary", 16, TagFieldAttribute.FieldType.TagReference)> Public tertiary As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("primary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public primary_wrap_mode As Short
        <TagField("secondary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_wrap_mode As Short
        <TagField("tertiary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public tertiary_wrap_mode As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        ''' <summary>
        ''' 184 padding bytes put the effectors field at offset 340. The 128 bytes after it end the
        ''' element at 480.
        ''' </summary>
        <TagField("", 184, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
        <TagField("effectors", 220, TagFieldAttribute.FieldType.Block)> Public effectors As List(Of EFFECTORS_BLOCK)
        <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte

        ''' <summary>
        ''' One effector of 220 bytes, matching the 220 in the effectors attribute. It holds 72
        ''' bytes of padding and enums, two Float2 bounds, 64 padding bytes, two Float3 tints, a
        ''' padded enum, two Singles and 32 closing bytes.
        ''' </summary>
        Public Class EFFECTORS_BLOCK
            <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            <TagField("destination type", 1, TagFieldAttribute.FieldType.Enum)> Public destination_type As Short
            <TagField("destination", 1, TagFieldAttribute.FieldType.Enum)> Public destination As Short
            <TagField("source", 1, TagFieldAttribute.FieldType.Enum)> Public source As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            ''' <summary>
            ''' The text after the colon in each label (source units, pixels) gives the unit of the
            ''' pair; the field names leave it out.
            ''' </summary>
            <TagField("in bounds:source units", 2, TagFieldAttribute.FieldType.Float2)> Public in_bounds() As Single
            <TagField("out bounds:pixels", 2, TagFieldAttribute.FieldType.Float2)> Public out_bounds() As Single
            <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
            ''' <summary>
            ''' Float3 arrays hold three Singles, 12 bytes each, at offsets 152 and 164.
            ''' </summary>
            <TagField("tint color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color_lower_bound() As Single
            <TagField("tint color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color_upper_bound() As Single
            <TagField("periodic function", 1, TagFieldAttribute.FieldType.Enum)> Public periodic_function As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
            ''' <summary>
            ''' Period and phase are Singles labelled in seconds, at offsets 180 and 184.
            ''' </summary>
            <TagField("function period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public function_period As Single
            <TagField("function phase:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public function_phase As Single
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        End Class

    End Class

    ''' <summary>
    ''' Same 480-byte layout as MULTITEX_OVERLAY_BLOCK, declared separately with its own nested
    ''' EFFECTORS_BLOCK. A change to one layout has to be copied to the other by hand.
    ''' </summary>
    Public Class MULTITEX_OVERLAY_1_BLOCK
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)> Public [type] As Short
        <TagField("framebuffer blend func", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_func As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("primary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public primary_anchor As Short
        <TagField("secondary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_anchor As Short
        <TagField("tertiary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public tertiary_anchor As Short
        <TagField("0 to 1 blend func", 1, TagFieldAttribute.FieldType.Enum)> Public _0_to_1_blend_func As Short
        <TagField("1 to 2 blend func", 1, TagFieldAttribute.FieldType.Enum)> Public _1_to_2_blend_func As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("primary scale", 2, TagFieldAttribute.FieldType.Float2)> Public primary_scale() As Single
        <TagField("secondary scale", 2, TagFieldAttribute.FieldType.Float2)> Public secondary_scale() As Single
        <TagField("tertiary scale", 2, TagFieldAttribute.FieldType.Float2)> Public tertiary_scale() As Single
        <TagField("primary offset", 2, TagFieldAttribute.FieldType.Float2)> Public primary_offset() As Single
        <TagField("secondary offset", 2, TagFieldAttribute.FieldType.Float2)> Public secondary_offset() As Single
        <TagField("tertiary offset", 2, TagFieldAttribute.FieldType.Float2)> Public tertiary_offset() As Single
        <TagField("primary", 16, TagFieldAttribute.FieldType.TagReference)> Public primary As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("secondary", 16, TagFieldAttribute.FieldType.TagReference)> Public secondary As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("tertiary", 16, TagFieldAttribute.FieldType.TagReference)> Public tertiary As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("primary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public primary_wrap_mode As Short
        <TagField("secondary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_wrap_mode As Short
        <TagField("tertiary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public tertiary_wrap_mode As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        <TagField("", 184, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
        ''' <summary>
        ''' This list refers to this class's own EFFECTORS_BLOCK, not the one nested in
        ''' MULTITEX_OVERLAY_BLOCK. Both effector types share the 220-byte layout.
        ''' </summary>
        <TagField("effectors", 220, TagFieldAttribute.FieldType.Block)> Public effectors As List(Of EFFECTORS_BLOCK)
        <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte

        Public Class EFFECTORS_BLOCK
            <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            <TagField("destination type", 1, TagFieldAttribute.FieldType.Enum)> Public destination_type As Short
            <TagField("destination", 1, TagFieldAttribute.FieldType.Enum)> Public destination As Short
            <TagField("source", 1, TagFieldAttribute.FieldType.Enum)> Public source As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            <TagField("in bounds:source units", 2, TagFieldAttribute.FieldType.Float2)> Public in_bounds() As Single
            <TagField("out bounds:pixels", 2, TagFieldAttribute.FieldType.Float2)> Public out_bounds() As Single
            <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
            <TagField("tint color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color_lower_bound() As Single
            <TagField("tint color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color_upper_bound() As Single
            <TagField("periodic function", 1, TagFieldAttribute.FieldType.Enum)> Public periodic_function As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
            <TagField("function period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public function_period As Single
            <TagField("function phase:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public function_phase As Single
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        End Class

    End Class

    ''' <summary>
    ''' One overlay element of 136 bytes. It mirrors a top-level display group's anchor offset,
    ''' scale and flash fields, then adds a Single frame rate, a sequence index, a type word and a
    ''' 4-byte flags word before 56 padding bytes starting at 80.
    ''' </summary>
    Public Class OVERLAYS_BLOCK
        <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset() As Short
        <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale As Single
        <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale As Single
        <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color As Integer
        <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color As Integer
        <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period As Single
        <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay As Single
        <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes As Short
        <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags As Short
        <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length As Single
        <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color As Integer
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        ''' <summary>
        ''' This frame_rate is a 4-byte Single at offset 68, unlike the single-byte frame_rate near
        ''' the end of the parent class.
        ''' </summary>
        <TagField("frame rate", 1, TagFieldAttribute.FieldType.Float1)> Public frame_rate As Single
        <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
        ''' <summary>
        ''' Although named type, this field is declared as WordFlags rather than Enum, making it a
        ''' 2-byte flags word at offset 74.
        ''' </summary>
        <TagField("type", 1, TagFieldAttribute.FieldType.WordFlags)> Public [type] As Short
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    End Class

    ''' <summary>
    ''' A 56-byte warning-sound entry: a 16-byte tag reference created with New, a 4-byte flags
    ''' word, a Single and 32 padding bytes.
    ''' </summary>
    Public Class WARNING_SOUNDS_BLOCK
        <TagField("sound^", 16, TagFieldAttribute.FieldType.TagReference)> Public sound As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("latched to", 1, TagFieldAttribute.FieldType.DWordFlags)> Public latched_to As Integer
        <TagField("scale", 1, TagFieldAttribute.FieldType.Float1)> Public scale As Single
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

End Class
