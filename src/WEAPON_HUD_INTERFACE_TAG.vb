''' <summary>
''' Declares the field layout of the "wphi" tag record as a HaloTag subclass, with no methods of its
''' own. Each public field carries a TagField attribute giving a label, a width count and a field
''' type, and each nested class describes one entry of a Block field, which holds a list of such
''' entries. Blocks nest up to three levels deep: static element entries hold multitex overlay
''' entries, which hold effector entries. The constants repeat the Tag attribute's arguments, and
''' every width below is tied to the numbers in those attributes, so the declarations in this class
''' must stay consistent with each other.
''' </summary>
<Tag("weapon_hud_interface", "wphi", "????", "????", 2S, &H17C)>
Public Class WEAPON_HUD_INTERFACE_TAG
    Inherits HaloTag

    ''' <summary>
    ''' Each constant mirrors one argument of the Tag attribute above, so a change to either the
    ''' attribute or a constant has to be made in both places or they will disagree.
    ''' </summary>
    Public Const Extension As String = "weapon_hud_interface"
    Public Const FourCC As String = "wphi"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 2
    ''' <summary>
    ''' &amp;H17C is 380, and the top-level fields add up to exactly that. Count Short as 2 bytes,
    ''' Integer and Single as 4, each TAG_REFERENCE as 16, padding by its byte count, and each of
    ''' the six list fields as 12. The running total reaches 96 before static_elements, 184 after
    ''' screen_effect and 380 after padding_7. Adding, removing or resizing any top-level field,
    ''' padding included, breaks that sum.
    ''' </summary>
    Public Const HeaderLength As Integer = &H17C

    ''' <summary>
    ''' TAG_REFERENCE fields are created with New, so they are never Nothing on a fresh instance.
    ''' The List and array fields have no initializer and stay Nothing until something assigns them.
    ''' </summary>
    <TagField("child hud", 16, TagFieldAttribute.FieldType.TagReference)> Public child_hud As New TAG_REFERENCE
    ''' <summary>
    ''' The flag word sits at offset 16, right after the 16-byte reference. Its 2 padding bytes put
    ''' the four cutoff shorts at offsets 20, 22, 24 and 26.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("total ammo cutoff", 1, TagFieldAttribute.FieldType.Short1)> Public total_ammo_cutoff As Short
    <TagField("loaded ammo cutoff", 1, TagFieldAttribute.FieldType.Short1)> Public loaded_ammo_cutoff As Short
    <TagField("heat cutoff", 1, TagFieldAttribute.FieldType.Short1)> Public heat_cutoff As Short
    <TagField("age cutoff", 1, TagFieldAttribute.FieldType.Short1)> Public age_cutoff As Short
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' The enum is stored as a raw Short at offset 60. The values it may take are not defined in
    ''' this class.
    ''' </summary>
    <TagField("anchor", 1, TagFieldAttribute.FieldType.Enum)> Public anchor As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte

    ''' <summary>
    ''' Each entry of this list accounts for 180 bytes in its block attribute. The list field itself
    ''' takes offset 96 of the header; the next four list fields follow at 108, 120, 132 and 144.
    ''' </summary>
    <TagField("static elements", 180, TagFieldAttribute.FieldType.Block)> Public static_elements As List(Of STATIC_ELEMENTS_BLOCK)

    ''' <summary>
    ''' The first 72 bytes of this entry match the first 72 of the meter and number entries: state,
    ''' map type, anchor offset, two scales and scaling flags, each at the same offsets. By declared
    ''' width, this entry's own fields sum to 168, so the 180 on the block attribute leaves 12 for
    ''' the multitex_overlay list field at offset 124.
    ''' </summary>
    Public Class STATIC_ELEMENTS_BLOCK
        <TagField("state attached to", 1, TagFieldAttribute.FieldType.Enum)> Public state_attached_to As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("can use on map type", 1, TagFieldAttribute.FieldType.Enum)> Public can_use_on_map_type As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        ''' <summary>
        ''' Short2 maps to a two-element Short array, 4 bytes in all at offset 36. The same pattern
        ''' holds for Float2 (two Singles) and Float3 (three Singles) elsewhere in this class.
        ''' </summary>
        <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset() As Short
        <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale As Single
        <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale As Single
        <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        ''' <summary>
        ''' The bitmap reference sits at offset 72, the first field past the shared 72-byte prefix.
        ''' The colour, flash and sequence fields that follow run up to offset 124.
        ''' </summary>
        <TagField("interface bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_bitmap As New TAG_REFERENCE
        <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color As Integer
        <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color As Integer
        <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period As Single
        <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay As Single
        <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes As Short
        <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags As Short
        <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length As Single
        <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color As Integer
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
        <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte

        ''' <summary>
        ''' Each multitex entry accounts for 480 bytes in its block attribute, and entries of this
        ''' list carry their own effectors list one level further down.
        ''' </summary>
        <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay As List(Of MULTITEX_OVERLAY_BLOCK)

        ''' <summary>
        ''' By declared width, this entry's own fields sum to 468, with 184 of them in padding_5 and
        ''' 128 more in padding_6. The remaining 12 of the 480 fall to the effectors list field at
        ''' offset 340.
        ''' </summary>
        Public Class MULTITEX_OVERLAY_BLOCK
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            ''' <summary>
            ''' The brackets are needed because Type is a Visual Basic keyword. The field is read
            ''' and written as an ordinary Short.
            ''' </summary>
            <TagField("type", 1, TagFieldAttribute.FieldType.Short1)> Public [type] As Short
            <TagField("framebuffer blend func", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_func As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
            <TagField("primary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public primary_anchor As Short
            <TagField("secondary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_anchor As Short
            <TagField("tertiary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public tertiary_anchor As Short
            ''' <summary>
            ''' The leading underscore is required because a Visual Basic identifier cannot begin
            ''' with a digit. The label keeps the plain "0 to 1" text.
            ''' </summary>
            <TagField("0 to 1 blend func", 1, TagFieldAttribute.FieldType.Enum)> Public _0_to_1_blend_func As Short
            <TagField("1 to 2 blend func", 1, TagFieldAttribute.FieldType.Enum)> Public _1_to_2_blend_func As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
            ''' <summary>
            ''' The six Float2 arrays take 8 bytes each, 48 in all, covering offsets 52 to 99. The
            ''' three 16-byte references that follow start at offset 100.
            ''' </summary>
            <TagField("primary scale", 2, TagFieldAttribute.FieldType.Float2)> Public primary_scale() As Single
            <TagField("secondary scale", 2, TagFieldAttribute.FieldType.Float2)> Public secondary_scale() As Single
            <TagField("tertiary scale", 2, TagFieldAttribute.FieldType.Float2)> Public tertiary_scale() As Single
            <TagField("primary offset", 2, TagFieldAttribute.FieldType.Float2)> Public primary_offset() As Single
            <TagField("secondary offset", 2, TagFieldAttribute.FieldType.Float2)> Public secondary_offset() As Single
            <TagField("tertiary offset", 2, TagFieldAttribute.FieldType.Float2)> Public tertiary_offset() As Single
            <TagField("primary", 16, TagFieldAttribute.FieldType.TagReference)> Public primary As New TAG_REFERENCE
            <TagField("secondary", 16, TagFieldAttribute.FieldType.TagReference)> Public secondary As New TAG_REFERENCE
            <TagField("tertiary", 16, TagFieldAttribute.FieldType.TagReference)> Public tertiary As New TAG_REFERENCE
            <TagField("primary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public primary_wrap_mode As Short
            <TagField("secondary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_wrap_mode As Short
            <TagField("tertiary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public tertiary_wrap_mode As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
            <TagField("", 184, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte

            <TagField("effectors", 220, TagFieldAttribute.FieldType.Block)> Public effectors As List(Of EFFECTORS_BLOCK)

            ''' <summary>
            ''' Effector entries contain no nested list, and their declared widths add up to exactly
            ''' the 220 on the block attribute. 128 of those bytes are padding: 64 at the start, 64
            ''' in the middle and 32 at the end.
            ''' </summary>
            Public Class EFFECTORS_BLOCK
                <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
                <TagField("destination type", 1, TagFieldAttribute.FieldType.Enum)> Public destination_type As Short
                <TagField("destination", 1, TagFieldAttribute.FieldType.Enum)> Public destination As Short
                <TagField("source", 1, TagFieldAttribute.FieldType.Enum)> Public source As Short
                <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
                ''' <summary>
                ''' The unit after the colon in each label, source units or pixels, lives only in
                ''' the label text. Each field is a plain two-element Single array, 8 bytes.
                ''' </summary>
                <TagField("in bounds:source units", 2, TagFieldAttribute.FieldType.Float2)> Public in_bounds() As Single
                <TagField("out bounds:pixels", 2, TagFieldAttribute.FieldType.Float2)> Public out_bounds() As Single
                <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
                ''' <summary>
                ''' Each tint bound is three Singles, 12 bytes. The lower bound sits at offset 152
                ''' and the upper bound at 164.
                ''' </summary>
                <TagField("tint color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color_lower_bound() As Single
                <TagField("tint color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color_upper_bound() As Single
                <TagField("periodic function", 1, TagFieldAttribute.FieldType.Enum)> Public periodic_function As Short
                <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
                <TagField("function period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public function_period As Single
                <TagField("function phase:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public function_phase As Single
                <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
            End Class

            <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
        End Class

        ''' <summary>
        ''' These two paddings follow the multitex list field. With that field at 124 and taking 12,
        ''' they start at 136, and 4 plus 40 bytes bring the entry to its 180.
        ''' </summary>
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    End Class

    <TagField("meter elements", 180, TagFieldAttribute.FieldType.Block)> Public meter_elements As List(Of METER_ELEMENTS_BLOCK)

    ''' <summary>
    ''' Meter entries have no nested list, and their declared widths sum to exactly 180. That is the
    ''' 72-byte shared prefix, the reference to 88, four colours to 104, eight bytes of mixed byte
    ''' and short fields to 112, three 4-byte fields to 124, and 56 bytes of padding.
    ''' </summary>
    Public Class METER_ELEMENTS_BLOCK
        <TagField("state attached to", 1, TagFieldAttribute.FieldType.Enum)> Public state_attached_to As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("can use on map type", 1, TagFieldAttribute.FieldType.Enum)> Public can_use_on_map_type As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset() As Short
        <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale As Single
        <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale As Single
        <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        <TagField("meter bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public meter_bitmap As New TAG_REFERENCE
        <TagField("color at meter minimum", 1, TagFieldAttribute.FieldType.Int1)> Public color_at_meter_minimum As Integer
        <TagField("color at meter maximum", 1, TagFieldAttribute.FieldType.Int1)> Public color_at_meter_maximum As Integer
        <TagField("flash color", 1, TagFieldAttribute.FieldType.Int1)> Public flash_color As Integer
        <TagField("empty color", 1, TagFieldAttribute.FieldType.Int1)> Public empty_color As Integer
        ''' <summary>
        ''' Char and CharFlags fields are single Bytes holding 0 to 255. Together with the two
        ''' Shorts among them, they fill offsets 104 to 111 as 1, 1, 2, 1, 1 and 2 bytes.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags As Byte
        <TagField("minumum meter value", 1, TagFieldAttribute.FieldType.Char)> Public minumum_meter_value As Byte
        <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
        <TagField("alpha multiplier", 1, TagFieldAttribute.FieldType.Char)> Public alpha_multiplier As Byte
        <TagField("alpha bias", 1, TagFieldAttribute.FieldType.Char)> Public alpha_bias As Byte
        <TagField("value scale", 1, TagFieldAttribute.FieldType.Short1)> Public value_scale As Short
        <TagField("opacity", 1, TagFieldAttribute.FieldType.Float1)> Public opacity As Single
        <TagField("translucency", 1, TagFieldAttribute.FieldType.Float1)> Public translucency As Single
        <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color As Integer
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    End Class

    <TagField("number elements", 160, TagFieldAttribute.FieldType.Block)> Public number_elements As List(Of NUMBER_ELEMENTS_BLOCK)

    ''' <summary>
    ''' Number entries have no bitmap reference and no nested list. By declared width they sum to
    ''' exactly 160, with the last 36 bytes in padding_9.
    ''' </summary>
    Public Class NUMBER_ELEMENTS_BLOCK
        <TagField("state attached to", 1, TagFieldAttribute.FieldType.Enum)> Public state_attached_to As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("can use on map type", 1, TagFieldAttribute.FieldType.Enum)> Public can_use_on_map_type As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset() As Short
        <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale As Single
        <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale As Single
        <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color As Integer
        <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color As Integer
        <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period As Single
        <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay As Single
        <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes As Short
        <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags As Short
        <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length As Single
        <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color As Integer
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
        ''' <summary>
        ''' The three single-byte fields and the one-byte padding form a 4-byte group at offsets 104
        ''' to 107. Dropping padding_6 would shift every later field back by one byte.
        ''' </summary>
        <TagField("maximum number of digits", 1, TagFieldAttribute.FieldType.Char)> Public maximum_number_of_digits As Byte
        <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags As Byte
        <TagField("number of fractional digits", 1, TagFieldAttribute.FieldType.Char)> Public number_of_fractional_digits As Byte
        <TagField("", 1, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
        <TagField("weapon specific flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public weapon_specific_flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
        <TagField("", 36, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    End Class

    <TagField("crosshairs", 104, TagFieldAttribute.FieldType.Block)> Public crosshairs As List(Of CROSSHAIRS_BLOCK)

    ''' <summary>
    ''' A crosshair entry is 36 bytes of type, map type and padding, then the 16-byte bitmap
    ''' reference to 52. The 12-byte overlays list field takes it to 64, and padding_3 adds 40 more,
    ''' giving the 104 on the block attribute.
    ''' </summary>
    Public Class CROSSHAIRS_BLOCK
        <TagField("crosshair type", 1, TagFieldAttribute.FieldType.Enum)> Public crosshair_type As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("can use on map type", 1, TagFieldAttribute.FieldType.Enum)> Public can_use_on_map_type As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("Crosshair bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public crosshair_bitmap As New TAG_REFERENCE

        <TagField("Crosshair overlays", 108, TagFieldAttribute.FieldType.Block)> Public crosshair_overlays As List(Of CROSSHAIR_OVERLAYS_BLOCK)

        ''' <summary>
        ''' Overlay entries under a crosshair carry no state or map type of their own, and their
        ''' declared widths sum to exactly 108. The first 68 bytes match the first 68 of
        ''' OVERLAYS_BLOCK field for field.
        ''' </summary>
        Public Class CROSSHAIR_OVERLAYS_BLOCK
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
            <TagField("frame rate", 1, TagFieldAttribute.FieldType.Short1)> Public frame_rate As Short
            <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
            ''' <summary>
            ''' DWordFlags maps to a 4-byte Integer at offset 72, after the frame rate and sequence
            ''' index shorts at 68 and 70.
            ''' </summary>
            <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        End Class

        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    End Class

    <TagField("overlay elements", 104, TagFieldAttribute.FieldType.Block)> Public overlay_elements As List(Of OVERLAY_ELEMENTS_BLOCK)

    ''' <summary>
    ''' This entry has the same widths as CROSSHAIRS_BLOCK: a 36-byte prefix, a 16-byte reference, a
    ''' 12-byte list field and 40 bytes of padding, for 104 in all.
    ''' </summary>
    Public Class OVERLAY_ELEMENTS_BLOCK
        <TagField("state attached to", 1, TagFieldAttribute.FieldType.Enum)> Public state_attached_to As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("can use on map type", 1, TagFieldAttribute.FieldType.Enum)> Public can_use_on_map_type As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("Overlay bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public overlay_bitmap As New TAG_REFERENCE

        <TagField("Overlays", 136, TagFieldAttribute.FieldType.Block)> Public overlays As List(Of OVERLAYS_BLOCK)

        ''' <summary>
        ''' These entries share their first 68 bytes with CROSSHAIR_OVERLAYS_BLOCK. After that they
        ''' add 2 bytes of padding after frame_rate and the [type] word before the flag dword. They
        ''' end with 56 padding bytes, making 136.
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
            <TagField("frame rate", 1, TagFieldAttribute.FieldType.Short1)> Public frame_rate As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
            <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
            ''' <summary>
            ''' Despite the label "type", this field is declared as WordFlags rather than Enum, so
            ''' its value is a set of bits. It still needs the bracketed name because Type is a
            ''' keyword.
            ''' </summary>
            <TagField("type", 1, TagFieldAttribute.FieldType.WordFlags)> Public [type] As Short
            <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
            <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
            <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
        End Class

        <TagField("", 40, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    End Class

    ''' <summary>
    ''' These 16 bytes of padding fill offsets 156 to 171 of the header. That places the
    ''' screen_effect list field at 172.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte

    <TagField("screen effect", 184, TagFieldAttribute.FieldType.Block)> Public screen_effect As List(Of SCREEN_EFFECT_BLOCK)

    ''' <summary>
    ''' By declared width the screen effect entry sums to exactly 184. It contains three separate
    ''' flag, script source and intensity groups, separated by 24-byte paddings.
    ''' </summary>
    Public Class SCREEN_EFFECT_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        ''' <summary>
        ''' Both masks are labelled "mask" in the source layout. The field names mask_1 and mask_2
        ''' stand for the fullscreen and splitscreen labels in that order.
        ''' </summary>
        <TagField("mask (fullscreen)", 16, TagFieldAttribute.FieldType.TagReference)> Public mask_1 As New TAG_REFERENCE
        <TagField("mask (splitscreen)", 16, TagFieldAttribute.FieldType.TagReference)> Public mask_2 As New TAG_REFERENCE
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        ''' <summary>
        ''' Three fields here share the label "flags", so only the field names flags_1, flags_2 and
        ''' flags_3 tell them apart. Code that looks fields up by label will find duplicates.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_1 As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        <TagField("FOV in bounds:degrees", 2, TagFieldAttribute.FieldType.Float2)> Public FOV_in_bounds() As Single
        <TagField("radius out bounds:pixels", 2, TagFieldAttribute.FieldType.Float2)> Public radius_out_bounds() As Single
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_2 As Short
        ''' <summary>
        ''' The [0,3] and [0,1] ranges exist only in the label text. The field is a plain Short or
        ''' Single and accepts any value of its type.
        ''' </summary>
        <TagField("script source:[0,3]", 1, TagFieldAttribute.FieldType.Short1)> Public script_source As Short
        <TagField("intensity:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public intensity As Single
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags_3 As Short
        <TagField("script source:[0,3]", 1, TagFieldAttribute.FieldType.Short1)> Public script_source_1 As Short
        <TagField("intensity:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public intensity_1 As Single
        ''' <summary>
        ''' The tint is three Singles at offsets 148 to 159. The final 24-byte padding then
        ''' completes the 184-byte entry.
        ''' </summary>
        <TagField("tint", 3, TagFieldAttribute.FieldType.Float3)> Public tint() As Single
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    End Class

    ''' <summary>
    ''' This 132-byte padding covers offsets 184 to 315. The trailing scalar fields therefore start
    ''' at 316.
    ''' </summary>
    <TagField("", 132, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
    <TagField("width offset", 1, TagFieldAttribute.FieldType.Short1)> Public width_offset As Short
    ''' <summary>
    ''' The two-Short array takes offsets 320 to 323. The colour Integer that follows takes 324 to
    ''' 327.
    ''' </summary>
    <TagField("offset from reference corner", 2, TagFieldAttribute.FieldType.Short2)> Public offset_from_reference_corner() As Short
    <TagField("override icon color", 1, TagFieldAttribute.FieldType.Int1)> Public override_icon_color As Integer
    ''' <summary>
    ''' The [0,30] range appears only in the label. A Byte can hold up to 255, and nothing in this
    ''' class limits it.
    ''' </summary>
    <TagField("frame rate [0,30]", 1, TagFieldAttribute.FieldType.Char)> Public frame_rate As Byte
    <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags_1 As Byte
    <TagField("text index", 1, TagFieldAttribute.FieldType.Short1)> Public text_index As Short
    ''' <summary>
    ''' The closing 48 bytes run from offset 332 to 379, which brings the header to the 380 bytes
    ''' given by HeaderLength.
    ''' </summary>
    <TagField("", 48, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte

End Class
