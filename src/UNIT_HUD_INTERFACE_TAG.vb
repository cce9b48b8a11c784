''' <summary>
''' Declares the fixed record layout of a unit_hud_interface tag as public fields whose TagField
''' attributes give a display name, a count and a field type; the class has no logic. Counting Enum,
''' Short1 and WordFlags as 2 bytes, Int1, Float1 and DWordFlags as 4, Char as 1, tag references as
''' 16, padding by its count and each Block field as 12, the top-level fields in declaration order
''' sum to exactly the 1388-byte header length. Most of it repeats positioned-element, bitmap and
''' meter field groups, while lists of nested classes carry variable data: overlays, sounds, meters
''' and multitexture overlays with effectors.
''' </summary>
<Tag("unit_hud_interface", "unhi", "????", "????", 1, 1388)>
Public Class UNIT_HUD_INTERFACE_TAG
    Inherits HaloTag
    'general
    Public Const Extension As String = "unit_hud_interface"
    ''' <summary>
    ''' Extension, FourCC, the two parent codes, Version and HeaderLength repeat the six arguments
    ''' of the Tag attribute above in the same order, so a change to one must be copied to the other
    ''' or the two descriptions of this tag will disagree.
    ''' </summary>
    Public Const FourCC As String = "unhi"
    ''' <summary>
    ''' ParentFourCC and GrandParentFourCC hold the same four-character text, matching the third and
    ''' fourth Tag arguments.
    ''' </summary>
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    ''' <summary>
    ''' Version is a Short holding 1, the fifth Tag argument.
    ''' </summary>
    Public Const Version As Short = 1
    ''' <summary>
    ''' HeaderLength is the byte size of the fixed top-level fields. Worked from the field list: 36
    ''' bytes before the first group, five bitmap groups of 104 bytes each and two meter groups of
    ''' 136 each reach 828; then 32 plus 36 plus 36 bytes reach 932; then 12 for overlays, 16 of
    ''' padding, 12 each for sounds and meters and 404 bytes of closing padding give 1388. Adding,
    ''' removing or resizing any top-level field breaks this equality.
    ''' </summary>
    Public Const HeaderLength As Integer = 1388


    ''' <summary>
    ''' First field of the header, at byte 0: an Enum stored in a 2-byte Short. The 2 and 32 bytes
    ''' of padding after it push the first positioned group to byte 36. The same display name
    ''' returns later as anchor_1 at byte 896.
    ''' </summary>
    <TagField("anchor", 1, TagFieldAttribute.FieldType.Enum)> Public anchor As Short
    ''' <summary>
    ''' Padding arrays are declared without a length, so each is Nothing until something assigns it;
    ''' the TagField count is the number of bytes it stands for in the layout, and it holds space
    ''' between the named fields.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' Start of the first of five bitmap groups in the header, running from byte 36 to 140. Short2
    ''' pairs a count of 2 with a two-element Short array, so the field spans 4 bytes; like the
    ''' padding arrays it is Nothing until assigned, and an array of any other length would not
    ''' match the declared count.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset() As Short
    ''' <summary>
    ''' Width and height scale are single-precision Float1 values of 4 bytes each, at bytes 40 and
    ''' 44 of the header.
    ''' </summary>
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale As Single
    ''' <summary>
    ''' WordFlags keeps a 16-bit flag set in a Short at byte 48; the 2 bytes of padding after it
    ''' restore 4-byte alignment, and the 20 more move interface_bitmap to byte 72.
    ''' </summary>
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    ''' <summary>
    ''' TagReference fields take 16 bytes each and, unlike the arrays and lists, are created with
    ''' New at construction, so they are not Nothing on a freshly built instance.
    ''' </summary>
    <TagField("interface bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_bitmap As TAG_REFERENCE = New TAG_REFERENCE
    ''' <summary>
    ''' Colors are Int1 fields held in a 4-byte Integer each; default and flashing colors sit at
    ''' bytes 88 and 92, with flash period and delay following as Singles at 96 and 100.
    ''' </summary>
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color As Integer
    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color As Integer
    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period As Single
    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay As Single
    ''' <summary>
    ''' Number of flashes and flash flags are two 2-byte fields sharing one 4-byte slot from 104 to
    ''' 108, which keeps flash_length at byte 108 and disabled_color at 112.
    ''' </summary>
    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes As Short
    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags As Short
    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length As Single
    ''' <summary>
    ''' Disabled color at 112 and the 4 bytes of padding after it bring the group to its sequence
    ''' index at 120.
    ''' </summary>
    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color As Integer
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    ''' <summary>
    ''' Sequence index is a 2-byte Short1 at byte 120, paired with 2 bytes of padding so the
    ''' multitexture list field begins at byte 124.
    ''' </summary>
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    ''' <summary>
    ''' Variable-length list of multitexture overlays. For a Block the TagField count is the byte
    ''' size of one element, here 480, which is what the fields of MULTITEX_OVERLAY_BLOCK add up to;
    ''' within the header the field itself takes 12 bytes, from 124 to 136. The list is not created
    ''' here, so it is Nothing until assigned, and an empty list and a missing list are different
    ''' states to code that walks it.
    ''' </summary>
    <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay As List(Of MULTITEX_OVERLAY_BLOCK)
    ''' <summary>
    ''' Four bytes of padding close the first bitmap group at byte 140, giving it 104 bytes: 36 of
    ''' positioning, 48 of bitmap, color, flash and padding data, 4 for sequence index and padding,
    ''' 12 for the list and 4 at the end.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    ''' <summary>
    ''' Second bitmap group, bytes 140 to 244, with the same 104-byte layout as the first. Its
    ''' TagField display names repeat those of the first group exactly; only the member names
    ''' differ, by the _1 suffix, so the display name alone does not identify a field in this class.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_1() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_1 As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_1 As Single
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_1 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    ''' <summary>
    ''' interface_bitmap_1 lands at byte 176, 36 bytes into its group, just as interface_bitmap sits
    ''' 36 bytes into the first group at 72.
    ''' </summary>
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
    ''' The list element type is MULTITEX_OVERLAY_1_BLOCK rather than MULTITEX_OVERLAY_BLOCK. The
    ''' two classes declare the same fields with the same counts, yet they are separate types, so an
    ''' element cannot be moved from one list to the other without copying its fields; this list
    ''' field sits at byte 228.
    ''' </summary>
    <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay_1 As List(Of MULTITEX_OVERLAY_1_BLOCK)
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte
    ''' <summary>
    ''' First meter group, bytes 244 to 380, 136 bytes long. Its first 36 bytes have the same
    ''' positioning layout as a bitmap group, but the rest holds a meter bitmap with meter colors
    ''' and alpha settings instead of flash timing and a multitexture list.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_2() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_2 As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_2 As Single
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_2 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_12() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_13() As Byte
    ''' <summary>
    ''' The meter bitmap reference is at byte 280; the four Int1 colors after it fill bytes 296 to
    ''' 312.
    ''' </summary>
    <TagField("meter bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public meter_bitmap As TAG_REFERENCE = New TAG_REFERENCE
    ''' <summary>
    ''' Colors at meter minimum and maximum, then flash and empty colors, each a 4-byte Int1 at 296,
    ''' 300, 304 and 308; they are separate from the default and flashing colors of the bitmap
    ''' groups.
    ''' </summary>
    <TagField("color at meter minimum", 1, TagFieldAttribute.FieldType.Int1)> Public color_at_meter_minimum As Integer
    <TagField("color at meter maximum", 1, TagFieldAttribute.FieldType.Int1)> Public color_at_meter_maximum As Integer
    <TagField("flash color", 1, TagFieldAttribute.FieldType.Int1)> Public flash_color As Integer
    <TagField("empty color", 1, TagFieldAttribute.FieldType.Int1)> Public empty_color As Integer
    ''' <summary>
    ''' CharFlags and Char are single-byte fields kept in Bytes; flags at 312 and
    ''' minumum_meter_value at 313 together fill 2 bytes, which places the 2-byte sequence_index_2
    ''' at 314.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags As Byte
    <TagField("minumum meter value", 1, TagFieldAttribute.FieldType.Char)> Public minumum_meter_value As Byte
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index_2 As Short
    ''' <summary>
    ''' Another pair of one-byte Char fields, at 316 and 317, followed by the 2-byte value_scale at
    ''' 318, so opacity starts on a 4-byte boundary at 320.
    ''' </summary>
    <TagField("alpha multiplier", 1, TagFieldAttribute.FieldType.Char)> Public alpha_multiplier As Byte
    <TagField("alpha bias", 1, TagFieldAttribute.FieldType.Char)> Public alpha_bias As Byte
    <TagField("value scale", 1, TagFieldAttribute.FieldType.Short1)> Public value_scale As Short
    ''' <summary>
    ''' Opacity and translucency are 4-byte Singles at 320 and 324; disabled_color_2 follows at 328
    ''' and 16 bytes of padding reach 348.
    ''' </summary>
    <TagField("opacity", 1, TagFieldAttribute.FieldType.Float1)> Public opacity As Single
    <TagField("translucency", 1, TagFieldAttribute.FieldType.Float1)> Public translucency As Single
    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color_2 As Integer
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_14() As Byte
    ''' <summary>
    ''' The four overcharge colors, at 348, 352, 356 and 360, are the part of this meter group that
    ''' the second meter group does not have; 16 bytes of padding after them end the group at 380.
    ''' </summary>
    <TagField("overcharge minimum color", 1, TagFieldAttribute.FieldType.Int1)> Public overcharge_minimum_color As Integer
    <TagField("overcharge maximum color", 1, TagFieldAttribute.FieldType.Int1)> Public overcharge_maximum_color As Integer
    <TagField("overcharge flash color", 1, TagFieldAttribute.FieldType.Int1)> Public overcharge_flash_color As Integer
    <TagField("overcharge empty color", 1, TagFieldAttribute.FieldType.Int1)> Public overcharge_empty_color As Integer
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_15() As Byte
    ''' <summary>
    ''' Third bitmap group, bytes 380 to 484, again 104 bytes, with its interface bitmap at 416.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_3() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_3 As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_3 As Single
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_3 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_16() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_17() As Byte
    <TagField("interface bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_bitmap_2 As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color_2 As Integer
    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color_2 As Integer
    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period_2 As Single
    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay_2 As Single
    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes_2 As Short
    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags_2 As Short
    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length_2 As Single
    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color_3 As Integer
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_18() As Byte
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index_3 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_19() As Byte
    ''' <summary>
    ''' Third multitexture list, at byte 468. Each list's type suffix matches its member suffix, so
    ''' multitex_overlay_2 uses MULTITEX_OVERLAY_2_BLOCK, and that is how the five list types pair
    ''' with the five bitmap groups.
    ''' </summary>
    <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay_2 As List(Of MULTITEX_OVERLAY_2_BLOCK)
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_20() As Byte
    ''' <summary>
    ''' Second meter group, bytes 484 to 620. It matches the first meter group field for field up to
    ''' and including padding_23, so meter_bitmap_1 sits at 520 and flags_1 at 552, and then it
    ''' takes a different 32-byte tail from 588.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_4() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_4 As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_4 As Single
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_4 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_21() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_22() As Byte
    ''' <summary>
    ''' meter_bitmap_1 at 520 is 36 bytes into its group, as meter_bitmap is 36 bytes into the first
    ''' meter group.
    ''' </summary>
    <TagField("meter bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public meter_bitmap_1 As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("color at meter minimum", 1, TagFieldAttribute.FieldType.Int1)> Public color_at_meter_minimum_1 As Integer
    <TagField("color at meter maximum", 1, TagFieldAttribute.FieldType.Int1)> Public color_at_meter_maximum_1 As Integer
    <TagField("flash color", 1, TagFieldAttribute.FieldType.Int1)> Public flash_color_1 As Integer
    <TagField("empty color", 1, TagFieldAttribute.FieldType.Int1)> Public empty_color_1 As Integer
    <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags_1 As Byte
    <TagField("minumum meter value", 1, TagFieldAttribute.FieldType.Char)> Public minumum_meter_value_1 As Byte
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index_4 As Short
    <TagField("alpha multiplier", 1, TagFieldAttribute.FieldType.Char)> Public alpha_multiplier_1 As Byte
    <TagField("alpha bias", 1, TagFieldAttribute.FieldType.Char)> Public alpha_bias_1 As Byte
    <TagField("value scale", 1, TagFieldAttribute.FieldType.Short1)> Public value_scale_1 As Short
    <TagField("opacity", 1, TagFieldAttribute.FieldType.Float1)> Public opacity_1 As Single
    <TagField("translucency", 1, TagFieldAttribute.FieldType.Float1)> Public translucency_1 As Single
    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color_4 As Integer
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_23() As Byte
    ''' <summary>
    ''' Where the first meter group holds four overcharge colors, this one holds one Int1 color at
    ''' 588 and two Float1 cutoffs at 592 and 596, then 20 bytes of padding, so both tails are 32
    ''' bytes and both meter groups stay 136 bytes long.
    ''' </summary>
    <TagField("medium health left color", 1, TagFieldAttribute.FieldType.Int1)> Public medium_health_left_color As Integer
    ''' <summary>
    ''' The two cutoffs are plain Singles; nothing in this class orders them or limits them to any
    ''' range, so whatever is assigned is what the fields hold.
    ''' </summary>
    <TagField("max color health fraction cutoff", 1, TagFieldAttribute.FieldType.Float1)> Public max_color_health_fraction_cutoff As Single
    <TagField("min color health fraction cutoff", 1, TagFieldAttribute.FieldType.Float1)> Public min_color_health_fraction_cutoff As Single
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_24() As Byte
    ''' <summary>
    ''' Fourth bitmap group, bytes 620 to 724, with its interface bitmap at 656 and its multitexture
    ''' list at 708.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_5() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_5 As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_5 As Single
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_5 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_25() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_26() As Byte
    <TagField("interface bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_bitmap_3 As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color_3 As Integer
    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color_3 As Integer
    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period_3 As Single
    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay_3 As Single
    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes_3 As Short
    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags_3 As Short
    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length_3 As Single
    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color_5 As Integer
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_27() As Byte
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index_5 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_28() As Byte
    <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay_3 As List(Of MULTITEX_OVERLAY_3_BLOCK)
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_29() As Byte
    ''' <summary>
    ''' Fifth and last bitmap group, bytes 724 to 828; its bitmap is at 760 and its list, typed
    ''' MULTITEX_OVERLAY_4_BLOCK, at 812.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_6() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_6 As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_6 As Single
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_6 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_30() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_31() As Byte
    <TagField("interface bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_bitmap_4 As TAG_REFERENCE = New TAG_REFERENCE
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color_4 As Integer
    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color_4 As Integer
    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period_4 As Single
    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay_4 As Single
    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes_4 As Short
    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags_4 As Short
    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length_4 As Single
    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color_6 As Integer
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_32() As Byte
    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index_6 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_33() As Byte
    ''' <summary>
    ''' multitex_overlay_4 is the last multitexture list in the header; after its 4 bytes of padding
    ''' the fifth group ends at 828.
    ''' </summary>
    <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay_4 As List(Of MULTITEX_OVERLAY_4_BLOCK)
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_34() As Byte
    ''' <summary>
    ''' These 32 bytes of padding carry the layout from 828 to 860.
    ''' </summary>
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_35() As Byte
    ''' <summary>
    ''' A positioning block on its own, bytes 860 to 896: the same anchor offset, two scales,
    ''' scaling flags and 22 bytes of padding that open each bitmap and meter group, but with no
    ''' bitmap or color fields after it.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_7() As Short
    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_7 As Single
    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_7 As Single
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_7 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_36() As Byte
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_37() As Byte
    ''' <summary>
    ''' Second anchor Enum, at byte 896, sharing its display name with the anchor at byte 0; 2 and
    ''' 32 bytes of padding then bring the layout to 932.
    ''' </summary>
    <TagField("anchor", 1, TagFieldAttribute.FieldType.Enum)> Public anchor_1 As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_38() As Byte
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_39() As Byte
    ''' <summary>
    ''' List of overlay records, at byte 932. Each OVERLAYS_BLOCK element is 132 bytes, the count
    ''' given here, and like every list in this class it is Nothing until assigned.
    ''' </summary>
    <TagField("overlays", 132, TagFieldAttribute.FieldType.Block)> Public overlays As List(Of OVERLAYS_BLOCK)
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_40() As Byte
    ''' <summary>
    ''' Sounds list at 960, after 16 bytes of padding; each element is 56 bytes.
    ''' </summary>
    <TagField("sounds", 56, TagFieldAttribute.FieldType.Block)> Public sounds As List(Of SOUNDS_BLOCK)
    ''' <summary>
    ''' Meters list at 972 with 324-byte elements; it is the last list field of the header and ends
    ''' at 984.
    ''' </summary>
    <TagField("meters", 324, TagFieldAttribute.FieldType.Block)> Public meters As List(Of METERS_BLOCK)
    ''' <summary>
    ''' The 356 and 48 bytes of padding fill bytes 984 to 1388, so the last byte of the header lines
    ''' up with HeaderLength; a field added at the top level needs the same number of bytes taken
    ''' out of padding somewhere to keep that total.
    ''' </summary>
    <TagField("", 356, TagFieldAttribute.FieldType.Padding)> Public padding_41() As Byte
    <TagField("", 48, TagFieldAttribute.FieldType.Padding)> Public padding_42() As Byte

    ''' <summary>
    ''' One multitexture overlay record, 480 bytes, the count given on every field that lists it.
    ''' Its sum: 8 bytes of type, blend function and padding, 32 padding, 12 of anchors and blend
    ''' functions with padding, 48 of scale and offset pairs, 48 of three references, 8 of wrap
    ''' modes and padding, 184 padding, 12 for the effectors list field and 128 padding. The same
    ''' field list is declared seven times in this class and its nested classes, so a layout change
    ''' has to be repeated in every copy.
    ''' </summary>
    Public Class MULTITEX_OVERLAY_BLOCK
        ''' <summary>
        ''' Two bytes of padding open the record, so type sits at byte 2.
        ''' </summary>
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        ''' <summary>
        ''' Type is stored as a plain Short1 number, not as an Enum like the framebuffer blend
        ''' function at byte 4 or the type fields of the overlay and meter records; brackets are
        ''' needed because Type is a reserved word in VB.
        ''' </summary>
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)> Public [type] As Short
        <TagField("framebuffer blend func", 1, TagFieldAttribute.FieldType.Enum)> Public framebuffer_blend_func As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        ''' <summary>
        ''' Three anchor Enums at bytes 40, 42 and 44, one each for the primary, secondary and
        ''' tertiary references declared below.
        ''' </summary>
        <TagField("primary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public primary_anchor As Short
        <TagField("secondary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_anchor As Short
        <TagField("tertiary anchor", 1, TagFieldAttribute.FieldType.Enum)> Public tertiary_anchor As Short
        ''' <summary>
        ''' VB identifiers cannot begin with a digit, so the display names 0 to 1 blend func and 1
        ''' to 2 blend func become _0_to_1_blend_func and _1_to_2_blend_func; they are Enums at 46
        ''' and 48, and 2 bytes of padding bring the scales to 52.
        ''' </summary>
        <TagField("0 to 1 blend func", 1, TagFieldAttribute.FieldType.Enum)> Public _0_to_1_blend_func As Short
        <TagField("1 to 2 blend func", 1, TagFieldAttribute.FieldType.Enum)> Public _1_to_2_blend_func As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        ''' <summary>
        ''' Each Float2 is a two-element Single array spanning 8 bytes; the three scales and then
        ''' the three offsets run from byte 52 to 100, and all six arrays are Nothing until
        ''' assigned.
        ''' </summary>
        <TagField("primary scale", 2, TagFieldAttribute.FieldType.Float2)> Public primary_scale() As Single
        <TagField("secondary scale", 2, TagFieldAttribute.FieldType.Float2)> Public secondary_scale() As Single
        <TagField("tertiary scale", 2, TagFieldAttribute.FieldType.Float2)> Public tertiary_scale() As Single
        <TagField("primary offset", 2, TagFieldAttribute.FieldType.Float2)> Public primary_offset() As Single
        <TagField("secondary offset", 2, TagFieldAttribute.FieldType.Float2)> Public secondary_offset() As Single
        <TagField("tertiary offset", 2, TagFieldAttribute.FieldType.Float2)> Public tertiary_offset() As Single
        ''' <summary>
        ''' The primary, secondary and tertiary references are 16 bytes each, at 100, 116 and 132,
        ''' created with New like every tag reference in this class.
        ''' </summary>
        <TagField("primary", 16, TagFieldAttribute.FieldType.TagReference)> Public primary As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("secondary", 16, TagFieldAttribute.FieldType.TagReference)> Public secondary As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("tertiary", 16, TagFieldAttribute.FieldType.TagReference)> Public tertiary As TAG_REFERENCE = New TAG_REFERENCE
        ''' <summary>
        ''' Three wrap-mode Enums at 148, 150 and 152, one per reference, then 2 bytes of padding so
        ''' the long padding run starts at 156.
        ''' </summary>
        <TagField("primary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public primary_wrap_mode As Short
        <TagField("secondary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public secondary_wrap_mode As Short
        <TagField("tertiary wrap mode", 1, TagFieldAttribute.FieldType.Enum)> Public tertiary_wrap_mode As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        ''' <summary>
        ''' 184 bytes of padding carry the record from 156 to 340, where the effectors list field
        ''' begins.
        ''' </summary>
        <TagField("", 184, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
        ''' <summary>
        ''' Effectors list field at byte 340, taking 12 bytes in this record; each element is a
        ''' 220-byte EFFECTORS_BLOCK, and every multitexture overlay owns a list of its own.
        ''' </summary>
        <TagField("effectors", 220, TagFieldAttribute.FieldType.Block)> Public effectors As List(Of EFFECTORS_BLOCK)
        ''' <summary>
        ''' The final 128 bytes of padding run from 352 to the record's end at 480.
        ''' </summary>
        <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
        ''' <summary>
        ''' One effector record, 220 bytes: 64 padding, three 2-byte Enums and 2 padding to byte 72,
        ''' two 8-byte bound pairs to 88, 64 padding to 152, two 12-byte tint bounds to 176, a
        ''' periodic function Enum with 2 padding to 180, period and phase Singles to 188 and 32
        ''' padding. Each multitexture overlay class declares its own nested EFFECTORS_BLOCK, so the
        ''' seven copies are distinct types despite the shared name.
        ''' </summary>
        Public Class EFFECTORS_BLOCK
            <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            ''' <summary>
            ''' Destination type, destination and source are Enums at 64, 66 and 68; the 2 bytes of
            ''' padding after them align the bounds to byte 72.
            ''' </summary>
            <TagField("destination type", 1, TagFieldAttribute.FieldType.Enum)> Public destination_type As Short
            <TagField("destination", 1, TagFieldAttribute.FieldType.Enum)> Public destination As Short
            <TagField("source", 1, TagFieldAttribute.FieldType.Enum)> Public source As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            ''' <summary>
            ''' The text after the colon in each display name gives the unit: in_bounds at 72 is in
            ''' source units and out_bounds at 80 in pixels, each a two-element Single array.
            ''' </summary>
            <TagField("in bounds:source units", 2, TagFieldAttribute.FieldType.Float2)> Public in_bounds() As Single
            <TagField("out bounds:pixels", 2, TagFieldAttribute.FieldType.Float2)> Public out_bounds() As Single
            <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
            ''' <summary>
            ''' Float3 pairs a count of 3 with a three-element Single array of 12 bytes; the lower
            ''' tint bound is at 152 and the upper at 164.
            ''' </summary>
            <TagField("tint color lower bound", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color_lower_bound() As Single
            <TagField("tint color upper bound", 3, TagFieldAttribute.FieldType.Float3)> Public tint_color_upper_bound() As Single
            ''' <summary>
            ''' The periodic function Enum sits at 176, padded to 180 so the two timing Singles are
            ''' 4-byte aligned.
            ''' </summary>
            <TagField("periodic function", 1, TagFieldAttribute.FieldType.Enum)> Public periodic_function As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
            ''' <summary>
            ''' Period at 180 and phase at 184 are Singles whose display names mark them as seconds;
            ''' 32 bytes of padding end the record at 220.
            ''' </summary>
            <TagField("function period:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public function_period As Single
            <TagField("function phase:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public function_phase As Single
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        End Class
    End Class

    ''' <summary>
    ''' Copy of MULTITEX_OVERLAY_BLOCK, field for field and count for count, used only by
    ''' multitex_overlay_1. Because it is a separate class, a change made to one copy does not reach
    ''' the others, and code written against one copy does not accept another.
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
        ''' This effectors list uses the EFFECTORS_BLOCK nested in MULTITEX_OVERLAY_1_BLOCK, a
        ''' different type from the one with the same name inside MULTITEX_OVERLAY_BLOCK.
        ''' </summary>
        <TagField("effectors", 220, TagFieldAttribute.FieldType.Block)> Public effectors As List(Of EFFECTORS_BLOCK)
        <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
        ''' <summary>
        ''' Same 220-byte layout as the effector record of the first multitexture class.
        ''' </summary>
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
    ''' Third copy of the multitexture overlay layout, the element type of multitex_overlay_2 in the
    ''' third bitmap group.
    ''' </summary>
    Public Class MULTITEX_OVERLAY_2_BLOCK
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
    ''' Fourth copy, the element type of multitex_overlay_3 in the fourth bitmap group.
    ''' </summary>
    Public Class MULTITEX_OVERLAY_3_BLOCK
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
    ''' Fifth copy, the element type of multitex_overlay_4 in the last bitmap group.
    ''' </summary>
    Public Class MULTITEX_OVERLAY_4_BLOCK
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
    ''' One overlay record of 132 bytes. It opens with the 104-byte bitmap group layout used five
    ''' times in the header, from anchor offset through the padding after the multitexture list,
    ''' then adds a 2-byte type Enum at 104, 2-byte flags at 106 and 24 bytes of padding: 104 + 2 +
    ''' 2 + 24 = 132.
    ''' </summary>
    Public Class OVERLAYS_BLOCK
        <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset() As Short
        <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale As Single
        <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale As Single
        <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        ''' <summary>
        ''' Interface bitmap at byte 36 of the overlay record, matching its place in the header
        ''' groups.
        ''' </summary>
        <TagField("interface bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_bitmap As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color As Integer
        <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color As Integer
        <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)> Public flash_period As Single
        <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)> Public flash_delay As Single
        <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)> Public number_of_flashes As Short
        <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flash_flags As Short
        <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)> Public flash_length As Single
        <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color As Integer
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        ''' <summary>
        ''' Multitexture list at byte 88 of the overlay record, with its own nested
        ''' MULTITEX_OVERLAY_BLOCK and EFFECTORS_BLOCK types, separate from the top-level classes of
        ''' the same names.
        ''' </summary>
        <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay As List(Of MULTITEX_OVERLAY_BLOCK)
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
        ''' <summary>
        ''' Unlike the multitexture type field, this type is an Enum; with the WordFlags at 106 it
        ''' fills the 4 bytes before the closing padding.
        ''' </summary>
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public [type] As Short
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte

        ''' <summary>
        ''' Sixth copy of the 480-byte multitexture layout, nested here so overlay records refer to
        ''' OVERLAYS_BLOCK.MULTITEX_OVERLAY_BLOCK.
        ''' </summary>
        Public Class MULTITEX_OVERLAY_BLOCK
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
            <TagField("effectors", 220, TagFieldAttribute.FieldType.Block)> Public effectors As List(Of EFFECTORS_BLOCK)
            <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
            ''' <summary>
            ''' Effector layout nested inside the overlay record's multitexture class; same 220
            ''' bytes as the other copies.
            ''' </summary>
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
    End Class

    ''' <summary>
    ''' One sound record, 56 bytes: a 16-byte reference, a 4-byte flags field, a 4-byte scale and 32
    ''' bytes of padding.
    ''' </summary>
    Public Class SOUNDS_BLOCK
        ''' <summary>
        ''' The display name sound^ is kept as written; the reference is created with New, so a new
        ''' record starts with a reference object rather than Nothing.
        ''' </summary>
        <TagField("sound^", 16, TagFieldAttribute.FieldType.TagReference)> Public sound As TAG_REFERENCE = New TAG_REFERENCE
        ''' <summary>
        ''' DWordFlags holds a 32-bit flag set in an Integer at byte 16; scale follows at 20.
        ''' </summary>
        <TagField("latched to", 1, TagFieldAttribute.FieldType.DWordFlags)> Public latched_to As Integer
        <TagField("scale", 1, TagFieldAttribute.FieldType.Float1)> Public scale As Single
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' One meter record, 324 bytes, built from the header's own groups: a 2-byte type Enum with 18
    ''' bytes of padding, a 104-byte bitmap group from 20 to 124, a 104-byte meter section from 124
    ''' to 228 laid out like the header's meter groups through their disabled color and padding, a
    ''' 4-byte cutoff, 4-byte flags and 88 bytes of padding.
    ''' </summary>
    Public Class METERS_BLOCK
        ''' <summary>
        ''' The type Enum at byte 0 is followed by 2 and 16 bytes of padding, so the bitmap group
        ''' starts at 20.
        ''' </summary>
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public [type] As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset() As Short
        <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale As Single
        <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale As Single
        <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
        ''' <summary>
        ''' Interface bitmap at byte 56 of the meter record, 36 bytes after the start of its bitmap
        ''' group.
        ''' </summary>
        <TagField("interface bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public interface_bitmap As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)> Public default_color As Integer
        <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)> Public flashing_color As Integer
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
        ''' Multitexture list at byte 108 of the meter record, using the seventh copy of the layout,
        ''' nested in METERS_BLOCK.
        ''' </summary>
        <TagField("multitex overlay", 480, TagFieldAttribute.FieldType.Block)> Public multitex_overlay As List(Of MULTITEX_OVERLAY_BLOCK)
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
        ''' <summary>
        ''' Second positioning block of the record, at 124, opening the meter section; meter_bitmap
        ''' follows at 160.
        ''' </summary>
        <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)> Public anchor_offset_1() As Short
        <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)> Public width_scale_1 As Single
        <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)> Public height_scale_1 As Single
        <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public scaling_flags_1 As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
        <TagField("meter bitmap", 16, TagFieldAttribute.FieldType.TagReference)> Public meter_bitmap As TAG_REFERENCE = New TAG_REFERENCE
        <TagField("color at meter minimum", 1, TagFieldAttribute.FieldType.Int1)> Public color_at_meter_minimum As Integer
        <TagField("color at meter maximum", 1, TagFieldAttribute.FieldType.Int1)> Public color_at_meter_maximum As Integer
        <TagField("flash color", 1, TagFieldAttribute.FieldType.Int1)> Public flash_color As Integer
        <TagField("empty color", 1, TagFieldAttribute.FieldType.Int1)> Public empty_color As Integer
        ''' <summary>
        ''' This record has two fields displayed as flags: a one-byte CharFlags at 192 and a
        ''' four-byte DWordFlags, flags_1, at 232; they are separate values, and setting one leaves
        ''' the other unchanged.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags As Byte
        ''' <summary>
        ''' minumum_meter_value is a one-byte Char at 193 held in a Byte, so it can hold only 0 to
        ''' 255.
        ''' </summary>
        <TagField("minumum meter value", 1, TagFieldAttribute.FieldType.Char)> Public minumum_meter_value As Byte
        <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)> Public sequence_index_1 As Short
        <TagField("alpha multiplier", 1, TagFieldAttribute.FieldType.Char)> Public alpha_multiplier As Byte
        <TagField("alpha bias", 1, TagFieldAttribute.FieldType.Char)> Public alpha_bias As Byte
        <TagField("value scale", 1, TagFieldAttribute.FieldType.Short1)> Public value_scale As Short
        <TagField("opacity", 1, TagFieldAttribute.FieldType.Float1)> Public opacity As Single
        <TagField("translucency", 1, TagFieldAttribute.FieldType.Float1)> Public translucency As Single
        <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)> Public disabled_color_1 As Integer
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
        ''' <summary>
        ''' Minimum fraction cutoff is a Single at 228; the class puts no range check on it.
        ''' </summary>
        <TagField("minimum fraction cutoff", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_fraction_cutoff As Single
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags_1 As Integer
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte
        ''' <summary>
        ''' The 24 and 64 bytes of padding fill 236 to 324, the element size the meters field
        ''' declares.
        ''' </summary>
        <TagField("", 64, TagFieldAttribute.FieldType.Padding)> Public padding_11() As Byte

        ''' <summary>
        ''' Seventh copy of the multitexture layout, nested so meter records use
        ''' METERS_BLOCK.MULTITEX_OVERLAY_BLOCK.
        ''' </summary>
        Public Class MULTITEX_OVERLAY_BLOCK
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
            <TagField("effectors", 220, TagFieldAttribute.FieldType.Block)> Public effectors As List(Of EFFECTORS_BLOCK)
            <TagField("", 128, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
            ''' <summary>
            ''' Effector layout for the meter record's multitexture class, 220 bytes like the
            ''' others.
            ''' </summary>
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
    End Class

End Class
