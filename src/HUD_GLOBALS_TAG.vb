' Describes the binary layout of the hud_globals tag as public fields. Each field carries a
' TagField attribute giving its label, a width or element count, and a field type, and the
' class-level Tag attribute takes its values from the constants declared first. The field widths
' add up to HeaderLength: the fixed-size fields total 1080 bytes, and the two block fields take
' the remaining 24. Each nested class describes one element of a block, and the number on that
' block field equals the element's byte size. The class holds data only and declares no methods.
Imports System.Runtime.InteropServices

''' <summary>
''' Attribute arguments must be constant expressions, which is why the values the attribute reads
''' are declared as Public Const; changing one of them changes what the attribute carries.
''' </summary>
<Tag(HUD_GLOBALS_TAG.Extension,
     HUD_GLOBALS_TAG.FourCC,
     HUD_GLOBALS_TAG.ParentFourCC,
     HUD_GLOBALS_TAG.GrandParentFourCC,
     HUD_GLOBALS_TAG.Version,
     HUD_GLOBALS_TAG.HeaderLength)>
Public Class HUD_GLOBALS_TAG
    Inherits HaloTag

    ''' <summary>
    ''' Each code is exactly four characters long, and the parent and grandparent codes hold the
    ''' same literal in each of these tag classes.
    ''' </summary>
    Public Const Extension As String = "hud_globals",
                 FourCC As String = "hudg",
                 ParentFourCC As String = "????",
                 GrandParentFourCC As String = "????"
    ''' <summary>
    ''' HeaderLength must match the fields below. Counting each Short as 2 bytes, each Integer or
    ''' Single as 4, each tag reference as 16 and each padding at its stated size gives 1080, plus
    ''' 24 for the two block fields, for 1104. Adding, removing or resizing a field without updating
    ''' this value puts the two out of step.
    ''' </summary>
    Public Const Version As Short = 1,
                 HeaderLength As Integer = 1104

    ''' <summary>
    ''' Enum stored in a 16-bit Short; the 2-byte padding after it brings the running offset to 4
    ''' before the 32-byte padding that follows.
    ''' </summary>
    <TagField("anchor", 1, TagFieldAttribute.FieldType.Enum)>
    Public anchor As Short

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding As Byte()

    <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
    Public padding_1 As Byte()

    ''' <summary>
    ''' Count 2 of 16-bit values, so 4 bytes; like the other array fields it is declared without an
    ''' allocation and is Nothing until something fills it.
    ''' </summary>
    <TagField("anchor offset", 2, TagFieldAttribute.FieldType.Short2)>
    Public anchor_offset As Short()

    <TagField("width scale", 1, TagFieldAttribute.FieldType.Float1)>
    Public width_scale As Single

    <TagField("height scale", 1, TagFieldAttribute.FieldType.Float1)>
    Public height_scale As Single

    ''' <summary>
    ''' Flag bits packed in a 16-bit word at offset 48; padding_2 after it moves the next field from
    ''' 50 to 52, a multiple of 4.
    ''' </summary>
    <TagField("scaling flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public scaling_flags As Short

    <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
    Public padding_2 As Byte()

    <TagField("", 20, TagFieldAttribute.FieldType.Padding)>
    Public padding_3 As Byte()

    ''' <summary>
    ''' Every TagReference field occupies 16 bytes and is created with New, so on a fresh instance
    ''' it is never Nothing, unlike the block lists and arrays.
    ''' </summary>
    <TagField("single player font", 16, TagFieldAttribute.FieldType.TagReference)>
    Public single_player_font As TAG_REFERENCE = New TAG_REFERENCE()

    <TagField("multi player font", 16, TagFieldAttribute.FieldType.TagReference)>
    Public multi_player_font As TAG_REFERENCE = New TAG_REFERENCE()

    ''' <summary>
    ''' Times held as Single; uptime_ticks and fade_ticks further down hold similarly labelled
    ''' values as 16-bit integers, so the two pairs are separate fields.
    ''' </summary>
    <TagField("up time", 1, TagFieldAttribute.FieldType.Float1)>
    Public up_time As Single

    <TagField("fade time", 1, TagFieldAttribute.FieldType.Float1)>
    Public fade_time As Single

    ''' <summary>
    ''' Four floats, 16 bytes; the Int1 colour fields later in the class hold a colour as one 32-bit
    ''' integer instead.
    ''' </summary>
    <TagField("icon color", 4, TagFieldAttribute.FieldType.Float4)>
    Public icon_color As Single()

    <TagField("text color", 4, TagFieldAttribute.FieldType.Float4)>
    Public text_color As Single()

    <TagField("text spacing", 1, TagFieldAttribute.FieldType.Float1)>
    Public text_spacing As Single

    <TagField("item message text", 16, TagFieldAttribute.FieldType.TagReference)>
    Public item_message_text As TAG_REFERENCE = New TAG_REFERENCE()

    <TagField("icon bitmap", 16, TagFieldAttribute.FieldType.TagReference)>
    Public icon_bitmap As TAG_REFERENCE = New TAG_REFERENCE()

    <TagField("alternate icon text", 16, TagFieldAttribute.FieldType.TagReference)>
    Public alternate_icon_text As TAG_REFERENCE = New TAG_REFERENCE()

    ''' <summary>
    ''' Block of BUTTON_ICONS_BLOCK entries; 16 is one entry's size, 2+2+4+4+1+1+2 from the nested
    ''' class's fields. The list stays Nothing until assigned.
    ''' </summary>
    <TagField("button icons", 16, TagFieldAttribute.FieldType.Block)>
    Public button_icons As List(Of BUTTON_ICONS_BLOCK)

    ''' <summary>
    ''' First of four groups that repeat the same eight labels in the same order, 28 bytes each
    ''' (4+4+4+4+2+2+4+4). Field names must be unique within a class, so later copies carry the
    ''' suffixes _1, _2 and _3 while their labels stay identical; in code only the suffix tells the
    ''' groups apart.
    ''' </summary>
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)>
    Public default_color As Integer

    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)>
    Public flashing_color As Integer

    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_period As Single

    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_delay As Single

    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)>
    Public number_of_flashes As Short

    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flash_flags As Short

    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_length As Single

    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)>
    Public disabled_color As Integer

    ''' <summary>
    ''' Groups one, three and four are each followed by 4 padding bytes, making a 32-byte span per
    ''' group; the second group runs straight into uptime_ticks.
    ''' </summary>
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
    Public padding_4 As Byte()

    <TagField("hud messages", 16, TagFieldAttribute.FieldType.TagReference)>
    Public hud_messages As TAG_REFERENCE = New TAG_REFERENCE()

    ''' <summary>
    ''' Second flash group, starting at offset 256 right after the 16-byte hud_messages reference.
    ''' </summary>
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)>
    Public default_color_1 As Integer

    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)>
    Public flashing_color_1 As Integer

    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_period_1 As Single

    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_delay_1 As Single

    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)>
    Public number_of_flashes_1 As Short

    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flash_flags_1 As Short

    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_length_1 As Single

    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)>
    Public disabled_color_1 As Integer

    ''' <summary>
    ''' Ticks as 16-bit integers, unlike the Single up_time and fade_time near the top.
    ''' </summary>
    <TagField("uptime ticks", 1, TagFieldAttribute.FieldType.Short1)>
    Public uptime_ticks As Short

    <TagField("fade ticks", 1, TagFieldAttribute.FieldType.Short1)>
    Public fade_ticks As Short

    ''' <summary>
    ''' Float offsets; the same four labels recur later as Short fields top_offset_1 through
    ''' right_offset_1, taking 8 bytes instead of 16.
    ''' </summary>
    <TagField("top offset", 1, TagFieldAttribute.FieldType.Float1)>
    Public top_offset As Single

    <TagField("bottom offset", 1, TagFieldAttribute.FieldType.Float1)>
    Public bottom_offset As Single

    <TagField("left offset", 1, TagFieldAttribute.FieldType.Float1)>
    Public left_offset As Single

    <TagField("right offset", 1, TagFieldAttribute.FieldType.Float1)>
    Public right_offset As Single

    <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
    Public padding_5 As Byte()

    <TagField("arrow bitmap", 16, TagFieldAttribute.FieldType.TagReference)>
    Public arrow_bitmap As TAG_REFERENCE = New TAG_REFERENCE()

    ''' <summary>
    ''' Block of WAYPOINT_ARROWS_BLOCK entries; 104 is one entry's size: 32 for the name, 8 padding,
    ''' 4 colour, 4 and 4 for opacity and translucency, 6 for three indices, 2 and 16 padding, 4
    ''' flags and 24 padding.
    ''' </summary>
    <TagField("waypoint arrows", 104, TagFieldAttribute.FieldType.Block)>
    Public waypoint_arrows As List(Of WAYPOINT_ARROWS_BLOCK)

    <TagField("", 80, TagFieldAttribute.FieldType.Padding)>
    Public padding_6 As Byte()

    <TagField("hud scale in multiplayer", 1, TagFieldAttribute.FieldType.Float1)>
    Public hud_scale_in_multiplayer As Single

    ''' <summary>
    ''' The largest padding run in the layout; it ends at offset 704, where default_weapon_hud
    ''' begins.
    ''' </summary>
    <TagField("", 256, TagFieldAttribute.FieldType.Padding)>
    Public padding_7 As Byte()

    <TagField("default weapon hud", 16, TagFieldAttribute.FieldType.TagReference)>
    Public default_weapon_hud As TAG_REFERENCE = New TAG_REFERENCE()

    <TagField("motion sensor range", 1, TagFieldAttribute.FieldType.Float1)>
    Public motion_sensor_range As Single

    <TagField("motion sensor velocity sensitivity", 1, TagFieldAttribute.FieldType.Float1)>
    Public motion_sensor_velocity_sensitivity As Single

    <TagField("motion sensor scale [DON'T TOUCH EVER]*", 1, TagFieldAttribute.FieldType.Float1)>
    Public motion_sensor_scale As Single

    <TagField("default chapter title bounds", 4, TagFieldAttribute.FieldType.Short4)>
    Public default_chapter_title_bounds As Short()

    <TagField("", 44, TagFieldAttribute.FieldType.Padding)>
    Public padding_8 As Byte()

    ''' <summary>
    ''' Short counterparts of the float offsets at top_offset; the suffix _1 is the only thing
    ''' separating the names.
    ''' </summary>
    <TagField("top offset", 1, TagFieldAttribute.FieldType.Short1)>
    Public top_offset_1 As Short

    <TagField("bottom offset", 1, TagFieldAttribute.FieldType.Short1)>
    Public bottom_offset_1 As Short

    <TagField("left offset", 1, TagFieldAttribute.FieldType.Short1)>
    Public left_offset_1 As Short

    <TagField("right offset", 1, TagFieldAttribute.FieldType.Short1)>
    Public right_offset_1 As Short

    <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
    Public padding_9 As Byte()

    <TagField("indicator bitmap", 16, TagFieldAttribute.FieldType.TagReference)>
    Public indicator_bitmap As TAG_REFERENCE = New TAG_REFERENCE()

    <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)>
    Public sequence_index As Short

    <TagField("multiplayer sequence index", 1, TagFieldAttribute.FieldType.Short1)>
    Public multiplayer_sequence_index As Short

    <TagField("color", 1, TagFieldAttribute.FieldType.Int1)>
    Public color As Integer

    <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
    Public padding_10 As Byte()

    ''' <summary>
    ''' Third flash group, suffix _2, with the same 28-byte layout as the first.
    ''' </summary>
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)>
    Public default_color_2 As Integer

    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)>
    Public flashing_color_2 As Integer

    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_period_2 As Single

    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_delay_2 As Single

    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)>
    Public number_of_flashes_2 As Short

    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flash_flags_2 As Short

    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_length_2 As Single

    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)>
    Public disabled_color_2 As Integer

    <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
    Public padding_11 As Byte()

    ''' <summary>
    ''' Fourth flash group, suffix _3; after it come 4 and then 40 padding bytes before the carnage
    ''' report reference at offset 968.
    ''' </summary>
    <TagField("default color", 1, TagFieldAttribute.FieldType.Int1)>
    Public default_color_3 As Integer

    <TagField("flashing color", 1, TagFieldAttribute.FieldType.Int1)>
    Public flashing_color_3 As Integer

    <TagField("flash period", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_period_3 As Single

    <TagField("flash delay", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_delay_3 As Single

    <TagField("number of flashes", 1, TagFieldAttribute.FieldType.Short1)>
    Public number_of_flashes_3 As Short

    <TagField("flash flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flash_flags_3 As Short

    <TagField("flash length", 1, TagFieldAttribute.FieldType.Float1)>
    Public flash_length_3 As Single

    <TagField("disabled color", 1, TagFieldAttribute.FieldType.Int1)>
    Public disabled_color_3 As Integer

    <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
    Public padding_12 As Byte()

    <TagField("", 40, TagFieldAttribute.FieldType.Padding)>
    Public padding_13 As Byte()

    <TagField("carnage report bitmap", 16, TagFieldAttribute.FieldType.TagReference)>
    Public carnage_report_bitmap As TAG_REFERENCE = New TAG_REFERENCE()

    ''' <summary>
    ''' Four 16-bit values, 8 bytes, labelled as begin and end pairs for loading and checkpoint
    ''' text.
    ''' </summary>
    <TagField("loading begin text", 1, TagFieldAttribute.FieldType.Short1)>
    Public loading_begin_text As Short

    <TagField("loading end text", 1, TagFieldAttribute.FieldType.Short1)>
    Public loading_end_text As Short

    <TagField("checkpoint begin text", 1, TagFieldAttribute.FieldType.Short1)>
    Public checkpoint_begin_text As Short

    <TagField("checkpoint end text", 1, TagFieldAttribute.FieldType.Short1)>
    Public checkpoint_end_text As Short

    <TagField("checkpoint sound", 16, TagFieldAttribute.FieldType.TagReference)>
    Public checkpoint_sound As TAG_REFERENCE = New TAG_REFERENCE()

    ''' <summary>
    ''' The trailing 96 padding bytes take the running total from 1008 to exactly 1104.
    ''' </summary>
    <TagField("", 96, TagFieldAttribute.FieldType.Padding)>
    Public padding_14 As Byte()

    ''' <summary>
    ''' One button icon entry; its widths sum to 16, the figure on button_icons, so changing a field
    ''' here means updating that figure.
    ''' </summary>
    Public Class BUTTON_ICONS_BLOCK
        <TagField("sequence index", 1, TagFieldAttribute.FieldType.Short1)>
        Public sequence_index As Short

        <TagField("width offset", 1, TagFieldAttribute.FieldType.Short1)>
        Public width_offset As Short

        <TagField("offset from reference corner", 2, TagFieldAttribute.FieldType.Short2)>
        Public offset_from_reference_corner As Short()

        <TagField("override icon color", 1, TagFieldAttribute.FieldType.Int1)>
        Public override_icon_color As Integer

        ''' <summary>
        ''' A single unsigned byte; its label states a range of 0 to 30, which the Byte type allows
        ''' but does not limit it to.
        ''' </summary>
        <TagField("frame rate [0,30]", 1, TagFieldAttribute.FieldType.Char)>
        Public frame_rate As Byte

        ''' <summary>
        ''' Flag bits packed in one byte.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)>
        Public flags As Byte

        <TagField("text index", 1, TagFieldAttribute.FieldType.Short1)>
        Public text_index As Short

    End Class

    ''' <summary>
    ''' One waypoint arrow entry of 104 bytes, matching the figure on waypoint_arrows.
    ''' </summary>
    Public Class WAYPOINT_ARROWS_BLOCK
        ''' <summary>
        ''' Fixed 32-byte string; this width is part of the 104-byte entry size.
        ''' </summary>
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String

        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()

        <TagField("color", 1, TagFieldAttribute.FieldType.Int1)>
        Public color As Integer

        <TagField("opacity", 1, TagFieldAttribute.FieldType.Float1)>
        Public opacity As Single

        <TagField("translucency", 1, TagFieldAttribute.FieldType.Float1)>
        Public translucency As Single

        <TagField("on screen sequence index", 1, TagFieldAttribute.FieldType.Short1)>
        Public on_screen_sequence_index As Short

        <TagField("off screen sequence index", 1, TagFieldAttribute.FieldType.Short1)>
        Public off_screen_sequence_index As Short

        <TagField("occluded sequence index", 1, TagFieldAttribute.FieldType.Short1)>
        Public occluded_sequence_index As Short

        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()

        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()

        ''' <summary>
        ''' A 32-bit flag word, wider than the 16-bit flag fields of the outer class.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer

        <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()

    End Class
End Class
