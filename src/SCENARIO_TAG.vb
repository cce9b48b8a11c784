''' <summary>
''' Lays out the binary shape of a scenario tag as attributed fields. Each public field carries a
''' TagField attribute with a display label, a size or element count, and a field type, and each
''' nested class gives the layout of one element of the Block field declared just above it. No
''' member here reads or writes bytes; the class only supplies the shape, on top of the inherited
''' HaloTag base. The sizes chain together: the member sizes inside every nested class add up to the
''' number on its block field, and the top-level fields add up to HeaderLength, so resizing any
''' field breaks both sums.
''' </summary>
<Tag("scenario", "scnr", "????", "????", 2, 1456)>
Public Class SCENARIO_TAG : Inherits HaloTag
    ''' <summary>
    ''' Extension, FourCC, ParentFourCC, GrandParentFourCC, Version and HeaderLength repeat, in the
    ''' same order, the six arguments given to the Tag attribute on the class, so a change to one of
    ''' them has to be made in both places or the two descriptions of the tag will disagree.
    ''' </summary>
    Public Const Extension As String = "scenario"
    Public Const FourCC As String = "scnr"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 2
    ''' <summary>
    ''' 1456 is what the top-level fields below add up to when each TagReference takes 16 bytes,
    ''' each Block field 12 bytes and each Prestructure or ScriptData container 20 bytes. For
    ''' example, the three opening references fill bytes 0 to 48, and the closing structure bsps
    ''' block field runs from 1444 to exactly 1456.
    ''' </summary>
    Public Const HeaderLength As Integer = 1456

    ''' <summary>
    ''' Every TagReference field in this class declares a width of 16 bytes, so these three opening
    ''' references take the first 48 bytes of the header, before the skies block.
    ''' </summary>
    <TagField("DON'T USE", 16, TagFieldAttribute.FieldType.TagReference)>
    Public dont_use As New TAG_REFERENCE
    <TagField("WON'T USE", 16, TagFieldAttribute.FieldType.TagReference)>
    Public wont_use As New TAG_REFERENCE
    <TagField("CAN'T USE", 16, TagFieldAttribute.FieldType.TagReference)>
    Public cant_use As New TAG_REFERENCE
    ''' <summary>
    ''' On a Block field the number is the byte size of one element, not a count of elements.
    ''' SKIES_BLOCK holds a single 16-byte reference, so the block is declared as 16. The same rule
    ''' holds for every Block field in this class, and each nested class can be checked by summing
    ''' its members' sizes.
    ''' </summary>
    <TagField("skies", 16, TagFieldAttribute.FieldType.Block)>
    Public skies As List(Of SKIES_BLOCK)
    Class SKIES_BLOCK
        <TagField("sky", 16, TagFieldAttribute.FieldType.TagReference)>
        Public sky As New TAG_REFERENCE
    End Class
    ''' <summary>
    ''' Every Enum field in this class is stored in a Short, so each one occupies two bytes in the
    ''' size sums, whatever values the enumeration allows.
    ''' </summary>
    <TagField("type", 1, TagFieldAttribute.FieldType.Enum)>
    Public type As Short
    ''' <summary>
    ''' WordFlags fields are Shorts and DWordFlags fields are Integers, so the Visual Basic type of
    ''' a flags field fixes whether it takes two or four bytes. Changing the type without the
    ''' attribute, or the reverse, breaks the block and header sums.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
    Public flags As Short
    ''' <summary>
    ''' One child scenario element is a 16-byte reference followed by 16 padding bytes, 32 bytes in
    ''' all, which is the size declared here.
    ''' </summary>
    <TagField("child scenarios", 32, TagFieldAttribute.FieldType.Block)>
    Public child_scenarios As List(Of CHILD_SCENARIOS_BLOCK)
    Class CHILD_SCENARIOS_BLOCK
        <TagField("child scenario", 16, TagFieldAttribute.FieldType.TagReference)>
        Public child_scenario As New TAG_REFERENCE
        ''' <summary>
        ''' Padding fields are Byte arrays declared without a length, so the byte count lives only
        ''' in the attribute, 16 here, and the field itself starts as Nothing.
        ''' </summary>
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' Float1 maps to one Single, four bytes, so local north takes bytes 76 to 80 of the header in
    ''' the running sum.
    ''' </summary>
    <TagField("local north", 1, TagFieldAttribute.FieldType.Float1)>
    Public local_north As Single
    ''' <summary>
    ''' Two separate padding runs of 20 and 136 bytes follow. They need distinct member names,
    ''' padding and padding_1, because a class cannot declare two fields with the same name, and
    ''' together they add 156 bytes, taking the header from 80 to 236.
    ''' </summary>
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)>
    Public padding As Byte()
    <TagField("", 136, TagFieldAttribute.FieldType.Padding)>
    Public padding_1 As Byte()
    ''' <summary>
    ''' One predicted resource element is 8 bytes: the Enum type (2), the Short1 resource index (2)
    ''' and the Int1 tag index (4), summed in declaration order.
    ''' </summary>
    <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)>
    Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
    Class PREDICTED_RESOURCES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)>
        Public type As Short
        <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)>
        Public resource_index As Short
        ''' <summary>
        ''' Int1 maps to a four-byte Integer, twice the width of Short1, so switching this to a
        ''' Short would shrink the element from 8 to 6 bytes.
        ''' </summary>
        <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)>
        Public tag_index As Integer
    End Class
    ''' <summary>
    ''' One function element is 120 bytes. The 4-byte flags and 32-byte name reach 36, and the
    ''' period, wobble and threshold Singles, the Short and Enum fields, the 8-byte bounds and
    ''' padding_1 bring it to 84. padding_2, turn_off_with and the two 16-byte paddings then add the
    ''' last 36 bytes.
    ''' </summary>
    <TagField("functions", 120, TagFieldAttribute.FieldType.Block)>
    Public functions As List(Of FUNCTIONS_BLOCK)
    Class FUNCTIONS_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        ''' <summary>
        ''' The layout reserves 32 bytes for this String; the Visual Basic String type itself
        ''' carries no such length limit, so the 32 is known only from the attribute.
        ''' </summary>
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public period As Single
        <TagField("scale period by", 1, TagFieldAttribute.FieldType.Short1)>
        Public scale_period_by As Short
        ''' <summary>
        ''' The leading underscore is needed because Function is a Visual Basic keyword and cannot
        ''' be a bare field name; the attribute label keeps the plain word.
        ''' </summary>
        <TagField("function", 1, TagFieldAttribute.FieldType.Enum)>
        Public _function As Short
        <TagField("scale function by", 1, TagFieldAttribute.FieldType.Short1)>
        Public scale_function_by As Short
        <TagField("wobble function", 1, TagFieldAttribute.FieldType.Enum)>
        Public wobble_function As Short
        <TagField("wobble period:seconds", 1, TagFieldAttribute.FieldType.Float1)>
        Public wobble_period As Single
        <TagField("wobble magnitude:percent", 1, TagFieldAttribute.FieldType.Float1)>
        Public wobble_magnitude As Single
        <TagField("square wave threshold", 1, TagFieldAttribute.FieldType.Float1)>
        Public square_wave_threshold As Single
        <TagField("step count", 1, TagFieldAttribute.FieldType.Short1)>
        Public step_count As Short
        <TagField("map to", 1, TagFieldAttribute.FieldType.Enum)>
        Public map_to As Short
        <TagField("sawtooth count", 1, TagFieldAttribute.FieldType.Short1)>
        Public sawtooth_count As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("scale result by", 1, TagFieldAttribute.FieldType.Short1)>
        Public scale_result_by As Short
        <TagField("bounds mode", 1, TagFieldAttribute.FieldType.Enum)>
        Public bounds_mode As Short
        ''' <summary>
        ''' Float2 maps to a Single array meant to hold two values, eight bytes. The declaration
        ''' does not allocate the array, so its expected length is stated only by the attribute
        ''' count of 2.
        ''' </summary>
        <TagField("bounds", 2, TagFieldAttribute.FieldType.Float2)>
        Public bounds As Single()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
        <TagField("turn off with", 1, TagFieldAttribute.FieldType.Short1)>
        Public turn_off_with As Short
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_4 As Byte()
    End Class
    ''' <summary>
    ''' Prestructure fields are DATA_CONTAINER objects created when the tag object is constructed,
    ''' unlike the block lists and arrays, which start as Nothing. The 1 in the attribute is not the
    ''' width this field takes in the header sum, which needs 20 bytes for each such container.
    ''' </summary>
    <TagField("editor scenario data", 1, TagFieldAttribute.FieldType.Prestructure)>
    Public editor_scenario_data As New DATA_CONTAINER
    ''' <summary>
    ''' One comment element is a Float3 position (12 bytes), 16 padding bytes and a 20-byte
    ''' container slot, which totals the declared 48.
    ''' </summary>
    <TagField("comments", 48, TagFieldAttribute.FieldType.Block)>
    Public comments As List(Of COMMENTS_BLOCK)
    Class COMMENTS_BLOCK
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("comment", 1, TagFieldAttribute.FieldType.Prestructure)>
        Public comment As New DATA_CONTAINER
    End Class
    ''' <summary>
    ''' This 224-byte padding run is the largest single span in the header; it takes the running
    ''' total from 292 to 516.
    ''' </summary>
    <TagField("", 224, TagFieldAttribute.FieldType.Padding)>
    Public padding_2 As Byte()
    ''' <summary>
    ''' One object name element is a 32-byte String plus 4 padding bytes, 36 in all.
    ''' </summary>
    <TagField("object names", 36, TagFieldAttribute.FieldType.Block)>
    Public object_names As List(Of OBJECT_NAMES_BLOCK)
    Class OBJECT_NAMES_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A scenery element opens with 32 bytes: type, name, not placed and desired permutation as
    ''' four two-byte values, then position and rotation as Float3. The same opening recurs in the
    ''' bipeds, vehicles, equipment, weapons, machines, controls, light fixtures and sound scenery
    ''' elements. Each class declares these fields separately, so a change to one is not carried
    ''' over to the others.
    ''' </summary>
    <TagField("scenery", 72, TagFieldAttribute.FieldType.Block)>
    Public scenery As List(Of SCENERY_BLOCK)
    Class SCENERY_BLOCK
        ''' <summary>
        ''' Here type and name are plain Short1 numbers, whereas type in predicted resources and in
        ''' netgame flags is an Enum; both are two bytes, so the sums are unaffected by the
        ''' difference.
        ''' </summary>
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)>
        Public type As Short
        <TagField("name", 1, TagFieldAttribute.FieldType.Short1)>
        Public name As Short
        ''' <summary>
        ''' not placed is a WordFlags field, two bytes, stored as a Short rather than as a Boolean.
        ''' </summary>
        <TagField("not placed", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public not_placed As Short
        <TagField("desired permutation", 1, TagFieldAttribute.FieldType.Short1)>
        Public desired_permutation As Short
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("rotation", 3, TagFieldAttribute.FieldType.Float3)>
        Public rotation As Single()
        ''' <summary>
        ''' Four padding runs of 8, 16, 8 and 8 bytes take the element from 32 to the declared 72
        ''' bytes.
        ''' </summary>
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()
    End Class
    ''' <summary>
    ''' A palette element is a 16-byte reference plus 32 padding bytes, 48 in all. Every palette
    ''' block in this class uses that layout except the decal and actor palettes, which are a bare
    ''' 16-byte reference.
    ''' </summary>
    <TagField("scenery palette", 48, TagFieldAttribute.FieldType.Block)>
    Public scenery_palette As List(Of SCENERY_PALETTE_BLOCK)
    Class SCENERY_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A biped element repeats the 72 bytes of a scenery element. Body vitality and flags then
    ''' bring it to 80, and paddings of 8 and 32 bytes bring it to the declared 120.
    ''' </summary>
    <TagField("bipeds", 120, TagFieldAttribute.FieldType.Block)>
    Public bipeds As List(Of BIPEDS_BLOCK)
    Class BIPEDS_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)>
        Public type As Short
        <TagField("name", 1, TagFieldAttribute.FieldType.Short1)>
        Public name As Short
        <TagField("not placed", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public not_placed As Short
        <TagField("desired permutation", 1, TagFieldAttribute.FieldType.Short1)>
        Public desired_permutation As Short
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("rotation", 3, TagFieldAttribute.FieldType.Float3)>
        Public rotation As Single()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()
        ''' <summary>
        ''' The [0,1] in the label states a range only; nothing in this class checks or clamps the
        ''' Single stored here.
        ''' </summary>
        <TagField("body vitality:[0,1]", 1, TagFieldAttribute.FieldType.Float1)>
        Public body_vitality As Single
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_4 As Byte()
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding_5 As Byte()
    End Class
    <TagField("biped palette", 48, TagFieldAttribute.FieldType.Block)>
    Public biped_palette As List(Of BIPED_PALETTE_BLOCK)
    Class BIPED_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A vehicle element matches a biped element for its first 80 bytes, then diverges. It has 8
    ''' padding bytes, a one-byte team index at 88, one padding byte so the two-byte spawn flags
    ''' start at 90, and 28 padding bytes to reach 120.
    ''' </summary>
    <TagField("vehicles", 120, TagFieldAttribute.FieldType.Block)>
    Public vehicles As List(Of VEHICLES_BLOCK)
    Class VEHICLES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)>
        Public type As Short
        <TagField("name", 1, TagFieldAttribute.FieldType.Short1)>
        Public name As Short
        <TagField("not placed", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public not_placed As Short
        <TagField("desired permutation", 1, TagFieldAttribute.FieldType.Short1)>
        Public desired_permutation As Short
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("rotation", 3, TagFieldAttribute.FieldType.Float3)>
        Public rotation As Single()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()
        <TagField("body vitality:[0,1]", 1, TagFieldAttribute.FieldType.Float1)>
        Public body_vitality As Single
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_4 As Byte()
        ''' <summary>
        ''' Char fields map to Byte, one unsigned byte each, not to the two-byte Visual Basic Char
        ''' type.
        ''' </summary>
        <TagField("multiplayer team index", 1, TagFieldAttribute.FieldType.Char)>
        Public multiplayer_team_index As Byte
        <TagField("", 1, TagFieldAttribute.FieldType.Padding)>
        Public padding_5 As Byte()
        <TagField("multiplayer spawn flags", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public multiplayer_spawn_flags As Short
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)>
        Public padding_6 As Byte()
    End Class
    <TagField("vehicle palette", 48, TagFieldAttribute.FieldType.Block)>
    Public vehicle_palette As List(Of VEHICLE_PALETTE_BLOCK)
    Class VEHICLE_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' An equipment element is 40 bytes, the shortest of the placed-object layouts apart from sound
    ''' scenery.
    ''' </summary>
    <TagField("equipment", 40, TagFieldAttribute.FieldType.Block)>
    Public equipment As List(Of EQUIPMENT_BLOCK)
    Class EQUIPMENT_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)>
        Public type As Short
        <TagField("name", 1, TagFieldAttribute.FieldType.Short1)>
        Public name As Short
        <TagField("not placed", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public not_placed As Short
        <TagField("desired permutation", 1, TagFieldAttribute.FieldType.Short1)>
        Public desired_permutation As Short
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("rotation", 3, TagFieldAttribute.FieldType.Float3)>
        Public rotation As Single()
        ''' <summary>
        ''' Equipment has no 8/16/8/8 padding run. After the shared 32 bytes come 2 padding bytes,
        ''' misc flags at 34 and 4 final padding bytes, which reach 40.
        ''' </summary>
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("misc flags", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public misc_flags As Short
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
    End Class
    <TagField("equipment palette", 48, TagFieldAttribute.FieldType.Block)>
    Public equipment_palette As List(Of EQUIPMENT_PALETTE_BLOCK)
    Class EQUIPMENT_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A weapon element is the 72-byte scenery layout followed by rounds left, rounds loaded and
    ''' flags (six bytes, reaching 78), then 2 and 12 padding bytes, which reach 92.
    ''' </summary>
    <TagField("weapons", 92, TagFieldAttribute.FieldType.Block)>
    Public weapons As List(Of WEAPONS_BLOCK)
    Class WEAPONS_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)>
        Public type As Short
        <TagField("name", 1, TagFieldAttribute.FieldType.Short1)>
        Public name As Short
        <TagField("not placed", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public not_placed As Short
        <TagField("desired permutation", 1, TagFieldAttribute.FieldType.Short1)>
        Public desired_permutation As Short
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("rotation", 3, TagFieldAttribute.FieldType.Float3)>
        Public rotation As Single()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()
        ''' <summary>
        ''' Both round counts are signed Shorts, so each holds at most 32767.
        ''' </summary>
        <TagField("rounds left", 1, TagFieldAttribute.FieldType.Short1)>
        Public rounds_left As Short
        <TagField("rounds loaded", 1, TagFieldAttribute.FieldType.Short1)>
        Public rounds_loaded As Short
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_4 As Byte()
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
        Public padding_5 As Byte()
    End Class
    <TagField("weapon palette", 48, TagFieldAttribute.FieldType.Block)>
    Public weapon_palette As List(Of WEAPON_PALETTE_BLOCK)
    Class WEAPON_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A device group element is a 32-byte name, a 4-byte Single initial value, 4-byte DWordFlags
    ''' and 12 padding bytes, which make 52.
    ''' </summary>
    <TagField("device groups", 52, TagFieldAttribute.FieldType.Block)>
    Public device_groups As List(Of DEVICE_GROUPS_BLOCK)
    Class DEVICE_GROUPS_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        ''' <summary>
        ''' As with body vitality, the [0,1] in the label is not enforced by anything in this class.
        ''' </summary>
        <TagField("initial value:[0,1]", 1, TagFieldAttribute.FieldType.Float1)>
        Public initial_value As Single
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A machine element is the shared 32 bytes and 8 padding bytes (40), power group and position
    ''' group (44), two DWordFlags fields (52) and 12 padding bytes, 64 in all.
    ''' </summary>
    <TagField("machines", 64, TagFieldAttribute.FieldType.Block)>
    Public machines As List(Of MACHINES_BLOCK)
    Class MACHINES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)>
        Public type As Short
        <TagField("name", 1, TagFieldAttribute.FieldType.Short1)>
        Public name As Short
        <TagField("not placed", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public not_placed As Short
        <TagField("desired permutation", 1, TagFieldAttribute.FieldType.Short1)>
        Public desired_permutation As Short
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("rotation", 3, TagFieldAttribute.FieldType.Float3)>
        Public rotation As Single()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        ''' <summary>
        ''' power group and position group are plain Short1 values, two bytes each, at offsets 40
        ''' and 42 of the element.
        ''' </summary>
        <TagField("power group", 1, TagFieldAttribute.FieldType.Short1)>
        Public power_group As Short
        <TagField("position group", 1, TagFieldAttribute.FieldType.Short1)>
        Public position_group As Short
        ''' <summary>
        ''' Two members share the label flags. The second is named flags_1 because field names must
        ''' be unique, so a label alone does not identify one of these fields; the member name does.
        ''' </summary>
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags_1 As Integer
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
    End Class
    <TagField("machine palette", 48, TagFieldAttribute.FieldType.Block)>
    Public machine_palette As List(Of MACHINE_PALETTE_BLOCK)
    Class MACHINE_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A control element matches a machine element up to offset 52, then adds a two-byte Short1 and
    ''' 2 plus 8 padding bytes, which reach the same 64-byte size.
    ''' </summary>
    <TagField("controls", 64, TagFieldAttribute.FieldType.Block)>
    Public controls As List(Of CONTROLS_BLOCK)
    Class CONTROLS_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)>
        Public type As Short
        <TagField("name", 1, TagFieldAttribute.FieldType.Short1)>
        Public name As Short
        <TagField("not placed", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public not_placed As Short
        <TagField("desired permutation", 1, TagFieldAttribute.FieldType.Short1)>
        Public desired_permutation As Short
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("rotation", 3, TagFieldAttribute.FieldType.Float3)>
        Public rotation As Single()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("power group", 1, TagFieldAttribute.FieldType.Short1)>
        Public power_group As Short
        <TagField("position group", 1, TagFieldAttribute.FieldType.Short1)>
        Public position_group As Short
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags_1 As Integer
        ''' <summary>
        ''' The member name unknown differs from its label; in the layout it is a two-byte Short1 at
        ''' offset 52 of the control element.
        ''' </summary>
        <TagField("*DON'T TOUCH THIS", 1, TagFieldAttribute.FieldType.Short1)>
        Public unknown As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
    End Class
    <TagField("control palette", 48, TagFieldAttribute.FieldType.Block)>
    Public control_palette As List(Of CONTROL_PALETTE_BLOCK)
    Class CONTROL_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A light fixture element follows the machine layout to 48 bytes, with a single DWordFlags
    ''' field, then adds color (12), intensity, falloff and cutoff angles (4 each) and 16 padding
    ''' bytes, which make 88.
    ''' </summary>
    <TagField("light fixtures", 88, TagFieldAttribute.FieldType.Block)>
    Public light_fixtures As List(Of LIGHT_FIXTURES_BLOCK)
    Class LIGHT_FIXTURES_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)>
        Public type As Short
        <TagField("name", 1, TagFieldAttribute.FieldType.Short1)>
        Public name As Short
        <TagField("not placed", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public not_placed As Short
        <TagField("desired permutation", 1, TagFieldAttribute.FieldType.Short1)>
        Public desired_permutation As Short
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("rotation", 3, TagFieldAttribute.FieldType.Float3)>
        Public rotation As Single()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("power group", 1, TagFieldAttribute.FieldType.Short1)>
        Public power_group As Short
        <TagField("position group", 1, TagFieldAttribute.FieldType.Short1)>
        Public position_group As Short
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        ''' <summary>
        ''' Float3 maps to a Single array meant to hold three values, 12 bytes; like position and
        ''' rotation, it is not allocated by the declaration.
        ''' </summary>
        <TagField("color", 3, TagFieldAttribute.FieldType.Float3)>
        Public color As Single()
        <TagField("intensity", 1, TagFieldAttribute.FieldType.Float1)>
        Public intensity As Single
        <TagField("falloff angle:degrees", 1, TagFieldAttribute.FieldType.Float1)>
        Public falloff_angle As Single
        <TagField("cutoff angle:degrees", 1, TagFieldAttribute.FieldType.Float1)>
        Public cutoff_angle As Single
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
    End Class
    <TagField("light fixtures palette", 48, TagFieldAttribute.FieldType.Block)>
    Public light_fixtures_palette As List(Of LIGHT_FIXTURES_PALETTE_BLOCK)
    Class LIGHT_FIXTURES_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A sound scenery element is only the shared 32-byte placement opening plus 8 padding bytes,
    ''' 40 in all.
    ''' </summary>
    <TagField("sound scenery", 40, TagFieldAttribute.FieldType.Block)>
    Public sound_scenery As List(Of SOUND_SCENERY_BLOCK)
    Class SOUND_SCENERY_BLOCK
        <TagField("type", 1, TagFieldAttribute.FieldType.Short1)>
        Public type As Short
        <TagField("name", 1, TagFieldAttribute.FieldType.Short1)>
        Public name As Short
        <TagField("not placed", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public not_placed As Short
        <TagField("desired permutation", 1, TagFieldAttribute.FieldType.Short1)>
        Public desired_permutation As Short
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("rotation", 3, TagFieldAttribute.FieldType.Float3)>
        Public rotation As Single()
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    <TagField("sound scenery palette", 48, TagFieldAttribute.FieldType.Block)>
    Public sound_scenery_palette As List(Of SOUND_SCENERY_PALETTE_BLOCK)
    Class SOUND_SCENERY_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' This 84-byte padding takes the header from 756 to 840, between the last palette and the
    ''' player starting profile block.
    ''' </summary>
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)>
    Public padding_3 As Byte()
    ''' <summary>
    ''' A starting profile element is 104 bytes. The 32-byte name and two modifiers reach 40, the
    ''' primary weapon reference and its two counts reach 60, the secondary weapon reference and its
    ''' counts reach 80, four one-byte grenade counts reach 84, and 20 padding bytes reach 104.
    ''' </summary>
    <TagField("player starting profile", 104, TagFieldAttribute.FieldType.Block)>
    Public player_starting_profile As List(Of PLAYER_STARTING_PROFILE_BLOCK)
    Class PLAYER_STARTING_PROFILE_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("starting health modifier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)>
        Public starting_health_modifier As Single
        <TagField("starting shield modifier:[0,1]", 1, TagFieldAttribute.FieldType.Float1)>
        Public starting_shield_modifier As Single
        <TagField("primary weapon", 16, TagFieldAttribute.FieldType.TagReference)>
        Public primary_weapon As New TAG_REFERENCE
        <TagField("rounds loaded", 1, TagFieldAttribute.FieldType.Short1)>
        Public rounds_loaded As Short
        <TagField("rounds total", 1, TagFieldAttribute.FieldType.Short1)>
        Public rounds_total As Short
        <TagField("secondary weapon", 16, TagFieldAttribute.FieldType.TagReference)>
        Public secondary_weapon As New TAG_REFERENCE
        ''' <summary>
        ''' The labels rounds loaded and rounds total each appear twice in this element, once per
        ''' weapon, so the secondary weapon's pair carries the _1 suffix on the member name.
        ''' </summary>
        <TagField("rounds loaded", 1, TagFieldAttribute.FieldType.Short1)>
        Public rounds_loaded_1 As Short
        <TagField("rounds total", 1, TagFieldAttribute.FieldType.Short1)>
        Public rounds_total_1 As Short
        ''' <summary>
        ''' The four grenade counts are Char fields, one Byte each, so each count ranges from 0 to
        ''' 255.
        ''' </summary>
        <TagField("starting fragmentation grenade count", 1, TagFieldAttribute.FieldType.Char)>
        Public starting_fragmentation_grenade_count As Byte
        <TagField("starting plasma grenade count", 1, TagFieldAttribute.FieldType.Char)>
        Public starting_plasma_grenade_count As Byte
        <TagField("starting <unknown> grenade count", 1, TagFieldAttribute.FieldType.Char)>
        Public starting_unknown_grenade_count As Byte
        <TagField("starting <unknown> grenade count", 1, TagFieldAttribute.FieldType.Char)>
        Public starting_unknown_grenade_count_1 As Byte
        <TagField("", 20, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A starting location element is a 12-byte position, a 4-byte facing, team and bsp indexes
    ''' (20), four two-byte Enum type fields (28) and 24 padding bytes, which make 52.
    ''' </summary>
    <TagField("player starting locations", 52, TagFieldAttribute.FieldType.Block)>
    Public player_starting_locations As List(Of PLAYER_STARTING_LOCATIONS_BLOCK)
    Class PLAYER_STARTING_LOCATIONS_BLOCK
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("facing:degrees", 1, TagFieldAttribute.FieldType.Float1)>
        Public facing As Single
        <TagField("team index", 1, TagFieldAttribute.FieldType.Short1)>
        Public team_index As Short
        <TagField("bsp index", 1, TagFieldAttribute.FieldType.Short1)>
        Public bsp_index As Short
        ''' <summary>
        ''' The four type fields are separate Enum members rather than one array, so each is two
        ''' bytes and together they take eight bytes, from offset 20 to 28.
        ''' </summary>
        <TagField("type 0", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_0 As Short
        <TagField("type 1", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_1 As Short
        <TagField("type 2", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_2 As Short
        <TagField("type 3", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_3 As Short
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A trigger volume element is 4 padding bytes, a 32-byte name and fifteen Float1 members of 4
    ''' bytes each (60), 96 in all.
    ''' </summary>
    <TagField("trigger volumes", 96, TagFieldAttribute.FieldType.Block)>
    Public trigger_volumes As List(Of TRIGGER_VOLUMES_BLOCK)
    Class TRIGGER_VOLUMES_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        ''' <summary>
        ''' These fifteen Singles carry empty labels, as padding fields do, but they are typed
        ''' Float1, so they are held as numeric values under the names unknown to unknown_14.
        ''' </summary>
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_1 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_2 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_3 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_4 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_5 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_6 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_7 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_8 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_9 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_10 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_11 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_12 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_13 As Single
        <TagField("", 1, TagFieldAttribute.FieldType.Float1)>
        Public unknown_14 As Single
    End Class
    ''' <summary>
    ''' A recorded animation element is a 32-byte name, three one-byte Char fields and a padding
    ''' byte (36), a Short length (38), 2 and 4 padding bytes (44) and a 20-byte container slot, 64
    ''' in all.
    ''' </summary>
    <TagField("recorded animations", 64, TagFieldAttribute.FieldType.Block)>
    Public recorded_animations As List(Of RECORDED_ANIMATIONS_BLOCK)
    Class RECORDED_ANIMATIONS_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("version", 1, TagFieldAttribute.FieldType.Char)>
        Public version As Byte
        ''' <summary>
        ''' Despite its label, this member is a single Char byte; the variable-length event stream
        ''' is held in the separate container at the end of the element.
        ''' </summary>
        <TagField("raw animation data", 1, TagFieldAttribute.FieldType.Char)>
        Public raw_animation_data As Byte
        <TagField("unit control data version", 1, TagFieldAttribute.FieldType.Char)>
        Public unit_control_data_version As Byte
        <TagField("", 1, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        ''' <summary>
        ''' The length is a signed Short, so at most 32767 ticks fit.
        ''' </summary>
        <TagField("length of animation:ticks", 1, TagFieldAttribute.FieldType.Short1)>
        Public length_of_animation As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
        <TagField("recorded animation event stream", 1, TagFieldAttribute.FieldType.Prestructure)>
        Public recorded_animation_event_stream As New DATA_CONTAINER
    End Class
    ''' <summary>
    ''' A netgame flag element is position and facing (16), Enum type and Short team index (20), a
    ''' 16-byte reference (36) and 112 padding bytes, which make 148.
    ''' </summary>
    <TagField("netgame flags", 148, TagFieldAttribute.FieldType.Block)>
    Public netgame_flags As List(Of NETGAME_FLAGS_BLOCK)
    Class NETGAME_FLAGS_BLOCK
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("facing:degress", 1, TagFieldAttribute.FieldType.Float1)>
        Public facing As Single
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)>
        Public type As Short
        <TagField("team index", 1, TagFieldAttribute.FieldType.Short1)>
        Public team_index As Short
        <TagField("weapon group", 16, TagFieldAttribute.FieldType.TagReference)>
        Public weapon_group As New TAG_REFERENCE
        <TagField("", 112, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A netgame equipment element is 144 bytes. Flags and four Enum types take 12, team index and
    ''' spawn time reach 16, padding reaches 64, position and facing reach 80, the item collection
    ''' reference reaches 96, and a final 48 padding bytes follow.
    ''' </summary>
    <TagField("netgame equipment", 144, TagFieldAttribute.FieldType.Block)>
    Public netgame_equipment As List(Of NETGAME_EQUIPMENT_BLOCK)
    Class NETGAME_EQUIPMENT_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("type 0", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_0 As Short
        <TagField("type 1", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_1 As Short
        <TagField("type 2", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_2 As Short
        <TagField("type 3", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_3 As Short
        <TagField("team index", 1, TagFieldAttribute.FieldType.Short1)>
        Public team_index As Short
        ''' <summary>
        ''' spawn time is a signed Short, so values above 32767 seconds cannot be stored.
        ''' </summary>
        <TagField("spawn time (in seconds, 0 = default)", 1, TagFieldAttribute.FieldType.Short1)>
        Public spawn_time As Short
        <TagField("", 48, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("facing:degress", 1, TagFieldAttribute.FieldType.Float1)>
        Public facing As Single
        <TagField("item collection", 16, TagFieldAttribute.FieldType.TagReference)>
        Public item_collection As New TAG_REFERENCE
        <TagField("", 48, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
    End Class
    ''' <summary>
    ''' A starting equipment element is 204 bytes: flags and four Enum types (12), 48 padding bytes
    ''' (60), six 16-byte item collection references (96, reaching 156) and 48 closing padding
    ''' bytes.
    ''' </summary>
    <TagField("starting equipment", 204, TagFieldAttribute.FieldType.Block)>
    Public starting_equipment As List(Of STARTING_EQUIPMENT_BLOCK)
    Class STARTING_EQUIPMENT_BLOCK
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("type 0", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_0 As Short
        <TagField("type 1", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_1 As Short
        <TagField("type 2", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_2 As Short
        <TagField("type 3", 1, TagFieldAttribute.FieldType.Enum)>
        Public type_3 As Short
        <TagField("", 48, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        ''' <summary>
        ''' The six item collection references are separate members numbered 1 to 6 rather than a
        ''' list, so the element always holds room for exactly six.
        ''' </summary>
        <TagField("item collection 1", 16, TagFieldAttribute.FieldType.TagReference)>
        Public item_collection_1 As New TAG_REFERENCE
        <TagField("item collection 2", 16, TagFieldAttribute.FieldType.TagReference)>
        Public item_collection_2 As New TAG_REFERENCE
        <TagField("item collection 3", 16, TagFieldAttribute.FieldType.TagReference)>
        Public item_collection_3 As New TAG_REFERENCE
        <TagField("item collection 4", 16, TagFieldAttribute.FieldType.TagReference)>
        Public item_collection_4 As New TAG_REFERENCE
        <TagField("item collection 5", 16, TagFieldAttribute.FieldType.TagReference)>
        Public item_collection_5 As New TAG_REFERENCE
        <TagField("item collection 6", 16, TagFieldAttribute.FieldType.TagReference)>
        Public item_collection_6 As New TAG_REFERENCE
        <TagField("", 48, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
    End Class
    ''' <summary>
    ''' A bsp switch element is three Short1 values and 2 padding bytes, 8 bytes in all, the
    ''' smallest element size in this class together with predicted resources.
    ''' </summary>
    <TagField("bsp switch trigger volumes", 8, TagFieldAttribute.FieldType.Block)>
    Public bsp_switch_trigger_volumes As List(Of BSP_SWITCH_TRIGGER_VOLUMES_BLOCK)
    Class BSP_SWITCH_TRIGGER_VOLUMES_BLOCK
        <TagField("trigger volume", 1, TagFieldAttribute.FieldType.Short1)>
        Public trigger_volume As Short
        <TagField("source", 1, TagFieldAttribute.FieldType.Short1)>
        Public source As Short
        <TagField("destination", 1, TagFieldAttribute.FieldType.Short1)>
        Public destination As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A decal element is a two-byte decal type, one byte each for yaw and pitch, and a 12-byte
    ''' position, 16 in all.
    ''' </summary>
    <TagField("decals", 16, TagFieldAttribute.FieldType.Block)>
    Public decals As List(Of DECALS_BLOCK)
    Class DECALS_BLOCK
        <TagField("decal type^", 1, TagFieldAttribute.FieldType.Short1)>
        Public decal_type As Short
        ''' <summary>
        ''' yaw and pitch are Char fields held in Byte members, one byte each.
        ''' </summary>
        <TagField("yaw[-127,127]", 1, TagFieldAttribute.FieldType.Char)>
        Public yaw As Byte
        <TagField("pitch[-127,127]", 1, TagFieldAttribute.FieldType.Char)>
        Public pitch As Byte
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
    End Class
    ''' <summary>
    ''' A decal palette element is a bare 16-byte reference with no 32-byte padding, unlike most
    ''' palettes here.
    ''' </summary>
    <TagField("decal palette", 16, TagFieldAttribute.FieldType.Block)>
    Public decal_palette As List(Of DECAL_PALETTE_BLOCK)
    Class DECAL_PALETTE_BLOCK
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public reference As New TAG_REFERENCE
    End Class
    ''' <summary>
    ''' This palette keeps the common 48-byte layout of a 16-byte reference and 32 padding bytes.
    ''' </summary>
    <TagField("detail object collection palette", 48, TagFieldAttribute.FieldType.Block)>
    Public detail_object_collection_palette As List(Of DETAIL_OBJECT_COLLECTION_PALETTE_BLOCK)
    Class DETAIL_OBJECT_COLLECTION_PALETTE_BLOCK
        <TagField("name^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public name As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' This second 84-byte padding takes the header from 972 to 1056.
    ''' </summary>
    <TagField("", 84, TagFieldAttribute.FieldType.Padding)>
    Public padding_4 As Byte()
    ''' <summary>
    ''' An actor palette element, like a decal palette element, is just one 16-byte reference.
    ''' </summary>
    <TagField("actor palette", 16, TagFieldAttribute.FieldType.Block)>
    Public actor_palette As List(Of ACTOR_PALETTE_BLOCK)
    Class ACTOR_PALETTE_BLOCK
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public reference As New TAG_REFERENCE
    End Class
    ''' <summary>
    ''' An encounter element is 176 bytes: 128 bytes of scalar fields and padding, then four nested
    ''' block fields. Those close the gap at 12 bytes each, the same width the header total of 1456
    ''' implies for a block field.
    ''' </summary>
    <TagField("encounters", 176, TagFieldAttribute.FieldType.Block)>
    Public encounters As List(Of ENCOUNTERS_BLOCK)
    Class ENCOUNTERS_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        ''' <summary>
        ''' team index is an Enum in encounters, whereas the team index fields in the starting
        ''' locations and netgame blocks are Short1; both take two bytes.
        ''' </summary>
        <TagField("team index", 1, TagFieldAttribute.FieldType.Enum)>
        Public team_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("search behavior", 1, TagFieldAttribute.FieldType.Enum)>
        Public search_behavior As Short
        <TagField("manual bsp index", 1, TagFieldAttribute.FieldType.Short1)>
        Public manual_bsp_index As Short
        ''' <summary>
        ''' respawn delay is a pair of Singles, eight bytes, from offset 44 to 52 of the encounter
        ''' element.
        ''' </summary>
        <TagField("respawn delay:seconds", 2, TagFieldAttribute.FieldType.Float2)>
        Public respawn_delay As Single()
        <TagField("", 76, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        ''' <summary>
        ''' A squad element is 232 bytes. Its named fields and padding fill 196, the move positions
        ''' and starting locations block fields add 12 each (220), and a trailing 12 padding bytes
        ''' complete it.
        ''' </summary>
        <TagField("squads", 232, TagFieldAttribute.FieldType.Block)>
        Public squads As List(Of SQUADS_BLOCK)
        ''' <summary>
        ''' Encounters hold squads, and squads hold move positions and starting locations, so the
        ''' data here nests three block levels deep, and each level's sizes must stay consistent on
        ''' their own.
        ''' </summary>
        Class SQUADS_BLOCK
            <TagField("name", 32, TagFieldAttribute.FieldType.String)>
            Public name As String
            <TagField("actor type", 1, TagFieldAttribute.FieldType.Short1)>
            Public actor_type As Short
            <TagField("platoon", 1, TagFieldAttribute.FieldType.Short1)>
            Public platoon As Short
            <TagField("initial state", 1, TagFieldAttribute.FieldType.Enum)>
            Public initial_state As Short
            <TagField("return state", 1, TagFieldAttribute.FieldType.Enum)>
            Public return_state As Short
            <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
            Public flags As Integer
            <TagField("unique leader type", 1, TagFieldAttribute.FieldType.Enum)>
            Public unique_leader_type As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
            Public padding As Byte()
            <TagField("", 28, TagFieldAttribute.FieldType.Padding)>
            Public padding_1 As Byte()
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
            Public padding_2 As Byte()
            <TagField("maneuver to squad", 1, TagFieldAttribute.FieldType.Short1)>
            Public maneuver_to_squad As Short
            <TagField("squad delay time:seconds", 1, TagFieldAttribute.FieldType.Float1)>
            Public squad_delay_time As Single
            ''' <summary>
            ''' The seven state fields from attacking to pursuing are each four-byte DWordFlags, 28
            ''' bytes together, from offset 84 to 112 of the squad element.
            ''' </summary>
            <TagField("attacking", 1, TagFieldAttribute.FieldType.DWordFlags)>
            Public attacking As Integer
            <TagField("attacking search", 1, TagFieldAttribute.FieldType.DWordFlags)>
            Public attacking_search As Integer
            <TagField("attacking guard", 1, TagFieldAttribute.FieldType.DWordFlags)>
            Public attacking_guard As Integer
            <TagField("defending", 1, TagFieldAttribute.FieldType.DWordFlags)>
            Public defending As Integer
            <TagField("defending search", 1, TagFieldAttribute.FieldType.DWordFlags)>
            Public defending_search As Integer
            <TagField("defending guard", 1, TagFieldAttribute.FieldType.DWordFlags)>
            Public defending_guard As Integer
            <TagField("pursuing", 1, TagFieldAttribute.FieldType.DWordFlags)>
            Public pursuing As Integer
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
            Public padding_3 As Byte()
            <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
            Public padding_4 As Byte()
            ''' <summary>
            ''' The difficulty counts, respawn actor counts and respawn total are signed Shorts,
            ''' each limited to 32767.
            ''' </summary>
            <TagField("normal diff count", 1, TagFieldAttribute.FieldType.Short1)>
            Public normal_diff_count As Short
            <TagField("insane diff count", 1, TagFieldAttribute.FieldType.Short1)>
            Public insane_diff_count As Short
            <TagField("major upgrade", 1, TagFieldAttribute.FieldType.Enum)>
            Public major_upgrade As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
            Public padding_5 As Byte()
            <TagField("respawn min actors", 1, TagFieldAttribute.FieldType.Short1)>
            Public respawn_min_actors As Short
            <TagField("respawn max actors", 1, TagFieldAttribute.FieldType.Short1)>
            Public respawn_max_actors As Short
            <TagField("respawn total", 1, TagFieldAttribute.FieldType.Short1)>
            Public respawn_total As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
            Public padding_6 As Byte()
            ''' <summary>
            ''' This squad-level respawn delay has the same name and Float2 shape as the
            ''' encounter-level field, but it lives in SQUADS_BLOCK, at offset 140 of the squad
            ''' element.
            ''' </summary>
            <TagField("respawn delay:seconds", 2, TagFieldAttribute.FieldType.Float2)>
            Public respawn_delay As Single()
            <TagField("", 48, TagFieldAttribute.FieldType.Padding)>
            Public padding_7 As Byte()
            ''' <summary>
            ''' A move position element is 80 bytes: position, facing and weight (20), a two-value
            ''' time (28), an animation Short (30), a sequence ID byte and a padding byte (32), 44
            ''' padding bytes (76) and a four-byte surface index.
            ''' </summary>
            <TagField("move positions", 80, TagFieldAttribute.FieldType.Block)>
            Public move_positions As List(Of MOVE_POSITIONS_BLOCK)
            Class MOVE_POSITIONS_BLOCK
                <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
                Public position As Single()
                <TagField("facing:degrees", 1, TagFieldAttribute.FieldType.Float1)>
                Public facing As Single
                <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)>
                Public weight As Single
                <TagField("time:seconds", 2, TagFieldAttribute.FieldType.Float2)>
                Public time As Single()
                <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)>
                Public animation As Short
                ''' <summary>
                ''' sequence ID is a single Byte, 0 to 255, and is followed by one padding byte so
                ''' the next 44-byte run starts at 32.
                ''' </summary>
                <TagField("sequence ID", 1, TagFieldAttribute.FieldType.Char)>
                Public sequence_ID As Byte
                <TagField("", 1, TagFieldAttribute.FieldType.Padding)>
                Public padding As Byte()
                <TagField("", 44, TagFieldAttribute.FieldType.Padding)>
                Public padding_1 As Byte()
                <TagField("surface index", 1, TagFieldAttribute.FieldType.Int1)>
                Public surface_index As Integer
            End Class
            ''' <summary>
            ''' A squad starting location element is 28 bytes: position and facing (16), 2 padding
            ''' bytes, a sequence ID byte and a flags byte (20), then four two-byte fields.
            ''' </summary>
            <TagField("starting locations", 28, TagFieldAttribute.FieldType.Block)>
            Public starting_locations As List(Of STARTING_LOCATIONS_BLOCK)
            Class STARTING_LOCATIONS_BLOCK
                <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
                Public position As Single()
                <TagField("facing:degrees", 1, TagFieldAttribute.FieldType.Float1)>
                Public facing As Single
                ''' <summary>
                ''' Here the two padding bytes come before the sequence ID and the one-byte
                ''' CharFlags, the reverse of move positions, where a single padding byte follows
                ''' the sequence ID.
                ''' </summary>
                <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
                Public padding As Byte()
                <TagField("sequence ID", 1, TagFieldAttribute.FieldType.Char)>
                Public sequence_ID As Byte
                <TagField("flags", 1, TagFieldAttribute.FieldType.CharFlags)>
                Public flags As Byte
                <TagField("return state", 1, TagFieldAttribute.FieldType.Enum)>
                Public return_state As Short
                <TagField("initial state", 1, TagFieldAttribute.FieldType.Enum)>
                Public initial_state As Short
                <TagField("actor type", 1, TagFieldAttribute.FieldType.Short1)>
                Public actor_type As Short
                <TagField("command list", 1, TagFieldAttribute.FieldType.Short1)>
                Public command_list As Short
            End Class
            ''' <summary>
            ''' These 12 closing bytes take the squad element from 220 to 232, so they sit after the
            ''' two nested block fields.
            ''' </summary>
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
            Public padding_8 As Byte()
        End Class
        ''' <summary>
        ''' A platoon element is 172 bytes: a 32-byte name and flags (36), 12 padding bytes (48),
        ''' two Enum and Short pairs each followed by 8 padding bytes (reaching 72), then padding
        ''' runs of 64 and 36 bytes.
        ''' </summary>
        <TagField("platoons", 172, TagFieldAttribute.FieldType.Block)>
        Public platoons As List(Of PLATOONS_BLOCK)
        Class PLATOONS_BLOCK
            <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
            Public name As String
            <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
            Public flags As Integer
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
            Public padding As Byte()
            <TagField("change attacking/defending state when", 1, TagFieldAttribute.FieldType.Enum)>
            Public change_attackingdefending_state_when As Short
            ''' <summary>
            ''' The label happens to appears twice, once for each Enum condition before it, so the
            ''' second member carries the _1 suffix.
            ''' </summary>
            <TagField("happens to", 1, TagFieldAttribute.FieldType.Short1)>
            Public happens_to As Short
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
            Public padding_1 As Byte()
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
            Public padding_2 As Byte()
            <TagField("maneuver when", 1, TagFieldAttribute.FieldType.Enum)>
            Public maneuver_when As Short
            <TagField("happens to", 1, TagFieldAttribute.FieldType.Short1)>
            Public happens_to_1 As Short
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
            Public padding_3 As Byte()
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
            Public padding_4 As Byte()
            <TagField("", 64, TagFieldAttribute.FieldType.Padding)>
            Public padding_5 As Byte()
            <TagField("", 36, TagFieldAttribute.FieldType.Padding)>
            Public padding_6 As Byte()
        End Class
        ''' <summary>
        ''' A firing position element is a 12-byte position, a two-byte Enum group index and 10
        ''' padding bytes, 24 in all.
        ''' </summary>
        <TagField("firing positions", 24, TagFieldAttribute.FieldType.Block)>
        Public firing_positions As List(Of FIRING_POSITIONS_BLOCK)
        Class FIRING_POSITIONS_BLOCK
            <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
            Public position As Single()
            <TagField("group index", 1, TagFieldAttribute.FieldType.Enum)>
            Public group_index As Short
            <TagField("", 10, TagFieldAttribute.FieldType.Padding)>
            Public padding As Byte()
        End Class
        ''' <summary>
        ''' This nested PLAYER_STARTING_LOCATIONS_BLOCK has the same name and 52-byte layout as the
        ''' top-level class, but it is a distinct type. Inside ENCOUNTERS_BLOCK the bare name
        ''' resolves to this nested one, so edits to either class are not shared with the other.
        ''' </summary>
        <TagField("player starting locations", 52, TagFieldAttribute.FieldType.Block)>
        Public player_starting_locations As List(Of PLAYER_STARTING_LOCATIONS_BLOCK)
        Class PLAYER_STARTING_LOCATIONS_BLOCK
            <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
            Public position As Single()
            <TagField("facing:degrees", 1, TagFieldAttribute.FieldType.Float1)>
            Public facing As Single
            <TagField("team index", 1, TagFieldAttribute.FieldType.Short1)>
            Public team_index As Short
            <TagField("bsp index", 1, TagFieldAttribute.FieldType.Short1)>
            Public bsp_index As Short
            <TagField("type 0", 1, TagFieldAttribute.FieldType.Enum)>
            Public type_0 As Short
            <TagField("type 1", 1, TagFieldAttribute.FieldType.Enum)>
            Public type_1 As Short
            <TagField("type 2", 1, TagFieldAttribute.FieldType.Enum)>
            Public type_2 As Short
            <TagField("type 3", 1, TagFieldAttribute.FieldType.Enum)>
            Public type_3 As Short
            <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
            Public padding As Byte()
        End Class
    End Class
    ''' <summary>
    ''' A command list element is 96 bytes: name and flags (36), 8 padding bytes (44), bsp index and
    ''' 2 padding bytes (48), the commands and points block fields at 12 bytes each (72), and 24
    ''' trailing padding bytes.
    ''' </summary>
    <TagField("command lists", 96, TagFieldAttribute.FieldType.Block)>
    Public command_lists As List(Of COMMAND_LISTS_BLOCK)
    Class COMMAND_LISTS_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)>
        Public flags As Integer
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("manual bsp index", 1, TagFieldAttribute.FieldType.Short1)>
        Public manual_bsp_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        ''' <summary>
        ''' A command element is 32 bytes: the Enum atom type and Short modifier (4), two Single
        ''' parameters (12), seven Short1 fields reaching 26, and 6 padding bytes.
        ''' </summary>
        <TagField("commands", 32, TagFieldAttribute.FieldType.Block)>
        Public commands As List(Of COMMANDS_BLOCK)
        Class COMMANDS_BLOCK
            <TagField("atom type", 1, TagFieldAttribute.FieldType.Enum)>
            Public atom_type As Short
            <TagField("atom modifier", 1, TagFieldAttribute.FieldType.Short1)>
            Public atom_modifier As Short
            <TagField("parameter1", 1, TagFieldAttribute.FieldType.Float1)>
            Public parameter1 As Single
            <TagField("parameter2", 1, TagFieldAttribute.FieldType.Float1)>
            Public parameter2 As Single
            ''' <summary>
            ''' point 1 through object name are seven two-byte Short1 fields, 14 bytes in all,
            ''' running from offset 12 to 26 of the command element.
            ''' </summary>
            <TagField("point 1", 1, TagFieldAttribute.FieldType.Short1)>
            Public point_1 As Short
            <TagField("point 2", 1, TagFieldAttribute.FieldType.Short1)>
            Public point_2 As Short
            <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)>
            Public animation As Short
            <TagField("script", 1, TagFieldAttribute.FieldType.Short1)>
            Public script As Short
            <TagField("recording", 1, TagFieldAttribute.FieldType.Short1)>
            Public recording As Short
            <TagField("command", 1, TagFieldAttribute.FieldType.Short1)>
            Public command As Short
            <TagField("object name", 1, TagFieldAttribute.FieldType.Short1)>
            Public object_name As Short
            <TagField("", 6, TagFieldAttribute.FieldType.Padding)>
            Public padding As Byte()
        End Class
        ''' <summary>
        ''' A point element is a 12-byte position followed by 8 padding bytes, 20 in all.
        ''' </summary>
        <TagField("points", 20, TagFieldAttribute.FieldType.Block)>
        Public points As List(Of POINTS_BLOCK)
        Class POINTS_BLOCK
            <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
            Public position As Single()
            <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
            Public padding As Byte()
        End Class
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
    End Class
    ''' <summary>
    ''' An animation reference element is a 32-byte name, a 16-byte animation graph reference and 12
    ''' padding bytes, 60 in all.
    ''' </summary>
    <TagField("ai animation references", 60, TagFieldAttribute.FieldType.Block)>
    Public ai_animation_references As List(Of AI_ANIMATION_REFERENCES_BLOCK)
    Class AI_ANIMATION_REFERENCES_BLOCK
        <TagField("animation name^", 32, TagFieldAttribute.FieldType.String)>
        Public animation_name As String
        <TagField("animation graph", 16, TagFieldAttribute.FieldType.TagReference)>
        Public animation_graph As New TAG_REFERENCE
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' Script references and recording references below share one 40-byte layout, a 32-byte name
    ''' and 8 padding bytes, but they are declared as separate classes.
    ''' </summary>
    <TagField("ai script references", 40, TagFieldAttribute.FieldType.Block)>
    Public ai_script_references As List(Of AI_SCRIPT_REFERENCES_BLOCK)
    Class AI_SCRIPT_REFERENCES_BLOCK
        <TagField("script name^", 32, TagFieldAttribute.FieldType.String)>
        Public script_name As String
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    <TagField("ai recording references", 40, TagFieldAttribute.FieldType.Block)>
    Public ai_recording_references As List(Of AI_RECORDING_REFERENCES_BLOCK)
    Class AI_RECORDING_REFERENCES_BLOCK
        <TagField("recording name^", 32, TagFieldAttribute.FieldType.String)>
        Public recording_name As String
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A conversation element is 116 bytes: name, flags and padding (36), two distances (44), 36
    ''' padding bytes (80), the participants and lines block fields (104) and 12 closing padding
    ''' bytes.
    ''' </summary>
    <TagField("ai conversations", 116, TagFieldAttribute.FieldType.Block)>
    Public ai_conversations As List(Of AI_CONVERSATIONS_BLOCK)
    Class AI_CONVERSATIONS_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
        Public flags As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("trigger distance:world units", 1, TagFieldAttribute.FieldType.Float1)>
        Public trigger_distance As Single
        ''' <summary>
        ''' The member is named run while its label is longer; the label also carries the world
        ''' units the Single is measured in.
        ''' </summary>
        <TagField("run-to-player dist:world units", 1, TagFieldAttribute.FieldType.Float1)>
        Public run As Single
        <TagField("", 36, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        ''' <summary>
        ''' A participant element is 84 bytes: six two-byte fields after 2 leading padding bytes
        ''' reach 12, two 12-byte paddings reach 36, the 32-byte encounter name reaches 68, and 4
        ''' and 12 padding bytes close it.
        ''' </summary>
        <TagField("participants", 84, TagFieldAttribute.FieldType.Block)>
        Public participants As List(Of PARTICIPANTS_BLOCK)
        Class PARTICIPANTS_BLOCK
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
            Public padding As Byte()
            <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
            Public flags As Short
            <TagField("selection type", 1, TagFieldAttribute.FieldType.Enum)>
            Public selection_type As Short
            <TagField("actor type", 1, TagFieldAttribute.FieldType.Enum)>
            Public actor_type As Short
            <TagField("use this object", 1, TagFieldAttribute.FieldType.Short1)>
            Public use_this_object As Short
            <TagField("set new name", 1, TagFieldAttribute.FieldType.Short1)>
            Public set_new_name As Short
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
            Public padding_1 As Byte()
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
            Public padding_2 As Byte()
            <TagField("encounter name", 32, TagFieldAttribute.FieldType.String)>
            Public encounter_name As String
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
            Public padding_3 As Byte()
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
            Public padding_4 As Byte()
        End Class
        ''' <summary>
        ''' A line element is 124 bytes: four two-byte fields (8), 4 padding bytes (12), a Single
        ''' delay (16), 12 padding bytes (28) and six 16-byte variant references (96).
        ''' </summary>
        <TagField("lines", 124, TagFieldAttribute.FieldType.Block)>
        Public lines As List(Of LINES_BLOCK)
        Class LINES_BLOCK
            <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)>
            Public flags As Short
            <TagField("participant", 1, TagFieldAttribute.FieldType.Short1)>
            Public participant As Short
            <TagField("addressee", 1, TagFieldAttribute.FieldType.Enum)>
            Public addressee As Short
            <TagField("addressee participant", 1, TagFieldAttribute.FieldType.Short1)>
            Public addressee_participant As Short
            <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
            Public padding As Byte()
            <TagField("line delay time", 1, TagFieldAttribute.FieldType.Float1)>
            Public line_delay_time As Single
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
            Public padding_1 As Byte()
            ''' <summary>
            ''' The six variants are separate fixed members, so a line always has room for exactly
            ''' six references, whether or not each is used.
            ''' </summary>
            <TagField("variant 1", 16, TagFieldAttribute.FieldType.TagReference)>
            Public variant_1 As New TAG_REFERENCE
            <TagField("variant 2", 16, TagFieldAttribute.FieldType.TagReference)>
            Public variant_2 As New TAG_REFERENCE
            <TagField("variant 3", 16, TagFieldAttribute.FieldType.TagReference)>
            Public variant_3 As New TAG_REFERENCE
            <TagField("variant 4", 16, TagFieldAttribute.FieldType.TagReference)>
            Public variant_4 As New TAG_REFERENCE
            <TagField("variant 5", 16, TagFieldAttribute.FieldType.TagReference)>
            Public variant_5 As New TAG_REFERENCE
            <TagField("variant 6", 16, TagFieldAttribute.FieldType.TagReference)>
            Public variant_6 As New TAG_REFERENCE
        End Class
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
    End Class
    ''' <summary>
    ''' This is the only field typed ScriptData; like the Prestructure fields it is a DATA_CONTAINER
    ''' created at construction, and the header sum needs 20 bytes for it too.
    ''' </summary>
    <TagField("script syntax data", 1, TagFieldAttribute.FieldType.ScriptData)>
    Public script_syntax_data As New DATA_CONTAINER
    <TagField("script string data", 1, TagFieldAttribute.FieldType.Prestructure)>
    Public script_string_data As New DATA_CONTAINER
    ''' <summary>
    ''' A script element is a 32-byte name, two Enum types (36), a four-byte root expression index
    ''' (40) and 52 padding bytes, 92 in all.
    ''' </summary>
    <TagField("scripts", 92, TagFieldAttribute.FieldType.Block)>
    Public scripts As List(Of SCRIPTS_BLOCK)
    Class SCRIPTS_BLOCK
        <TagField("name", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("script type", 1, TagFieldAttribute.FieldType.Enum)>
        Public script_type As Short
        <TagField("return type", 1, TagFieldAttribute.FieldType.Enum)>
        Public return_type As Short
        <TagField("root expression index", 1, TagFieldAttribute.FieldType.Int1)>
        Public root_expression_index As Integer
        <TagField("", 52, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
    End Class
    ''' <summary>
    ''' A global element is also 92 bytes: a 32-byte name, an Enum type, 2 and 4 padding bytes (40),
    ''' a four-byte initialization expression index (44) and 48 padding bytes.
    ''' </summary>
    <TagField("globals", 92, TagFieldAttribute.FieldType.Block)>
    Public globals As List(Of GLOBALS_BLOCK)
    Class GLOBALS_BLOCK
        <TagField("name", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)>
        Public type As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("initialization expression index", 1, TagFieldAttribute.FieldType.Int1)>
        Public initialization_expression_index As Integer
        <TagField("", 48, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
    End Class
    ''' <summary>
    ''' In a reference element the 24 padding bytes come before the 16-byte reference, not after it
    ''' as in the palette blocks, so the reference sits at offset 24 of the 40-byte element.
    ''' </summary>
    <TagField("references", 40, TagFieldAttribute.FieldType.Block)>
    Public references As List(Of REFERENCES_BLOCK)
    Class REFERENCES_BLOCK
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("reference^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public reference As New TAG_REFERENCE
    End Class
    ''' <summary>
    ''' A source file element is a 32-byte name plus a 20-byte container slot for the source, 52 in
    ''' all.
    ''' </summary>
    <TagField("source files", 52, TagFieldAttribute.FieldType.Block)>
    Public source_files As List(Of SOURCE_FILES_BLOCK)
    Class SOURCE_FILES_BLOCK
        <TagField("name", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("source", 1, TagFieldAttribute.FieldType.Prestructure)>
        Public source As New DATA_CONTAINER
    End Class
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)>
    Public padding_5 As Byte()
    ''' <summary>
    ''' A cutscene flag element is 92 bytes: 4 padding bytes, a 32-byte name (36), a 12-byte
    ''' position (48), an 8-byte facing and 36 padding bytes. Facing here is a Float2 pair, whereas
    ''' facing elsewhere in this class is a single Float1.
    ''' </summary>
    <TagField("cutscene flags", 92, TagFieldAttribute.FieldType.Block)>
    Public cutscene_flags As List(Of CUTSCENE_FLAGS_BLOCK)
    Class CUTSCENE_FLAGS_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("facing", 2, TagFieldAttribute.FieldType.Float2)>
        Public facing As Single()
        <TagField("", 36, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
    End Class
    ''' <summary>
    ''' A camera point element is 104 bytes: padding, name and padding (40), a 12-byte position and
    ''' a 12-byte orientation (64), a Single field of view (68) and 36 padding bytes.
    ''' </summary>
    <TagField("cutscene camera points", 104, TagFieldAttribute.FieldType.Block)>
    Public cutscene_camera_points As List(Of CUTSCENE_CAMERA_POINTS_BLOCK)
    Class CUTSCENE_CAMERA_POINTS_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)>
        Public position As Single()
        <TagField("orientation", 3, TagFieldAttribute.FieldType.Float3)>
        Public orientation As Single()
        <TagField("field of view", 1, TagFieldAttribute.FieldType.Float1)>
        Public field_of_view As Single
        <TagField("", 36, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
    End Class
    ''' <summary>
    ''' A cutscene title element is 96 bytes: padding, name and padding (40), 8 bytes of text bounds
    ''' (48), a string index and padding (52), justification and paddings (60), two four-byte colors
    ''' (68), three Single times (80) and 16 padding bytes.
    ''' </summary>
    <TagField("cutscene titles", 96, TagFieldAttribute.FieldType.Block)>
    Public cutscene_titles As List(Of CUTSCENE_TITLES_BLOCK)
    Class CUTSCENE_TITLES_BLOCK
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)>
        Public name As String
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding_1 As Byte()
        ''' <summary>
        ''' Short4 maps to a Short array meant to hold four values, eight bytes; the array is not
        ''' allocated by the declaration.
        ''' </summary>
        <TagField("text bounds (on screen)", 4, TagFieldAttribute.FieldType.Short4)>
        Public text_bounds As Short()
        <TagField("string index", 1, TagFieldAttribute.FieldType.Short1)>
        Public string_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_2 As Byte()
        <TagField("justification", 1, TagFieldAttribute.FieldType.Enum)>
        Public justification As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)>
        Public padding_3 As Byte()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding_4 As Byte()
        ''' <summary>
        ''' Both colors are four-byte Int1 Integers, so each color is packed into one 32-bit value
        ''' rather than split into components here.
        ''' </summary>
        <TagField("text color", 1, TagFieldAttribute.FieldType.Int1)>
        Public text_color As Integer
        <TagField("shadow color", 1, TagFieldAttribute.FieldType.Int1)>
        Public shadow_color As Integer
        <TagField("fade in time [seconds]", 1, TagFieldAttribute.FieldType.Float1)>
        Public fade_in_time As Single
        <TagField("up time [seconds]", 1, TagFieldAttribute.FieldType.Float1)>
        Public up_time As Single
        <TagField("fade out time [seconds]", 1, TagFieldAttribute.FieldType.Float1)>
        Public fade_out_time As Single
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)>
        Public padding_5 As Byte()
    End Class
    ''' <summary>
    ''' This 108-byte padding takes the header from 1288 to 1396, just before the three trailing
    ''' references.
    ''' </summary>
    <TagField("", 108, TagFieldAttribute.FieldType.Padding)>
    Public padding_6 As Byte()
    ''' <summary>
    ''' custom object names, ingame help text and hud messages are three 16-byte references that
    ''' fill bytes 1396 to 1444 of the header.
    ''' </summary>
    <TagField("custom object names", 16, TagFieldAttribute.FieldType.TagReference)>
    Public custom_object_names As New TAG_REFERENCE
    <TagField("ingame help text", 16, TagFieldAttribute.FieldType.TagReference)>
    Public ingame_help_text As New TAG_REFERENCE
    <TagField("hud messages", 16, TagFieldAttribute.FieldType.TagReference)>
    Public hud_messages As New TAG_REFERENCE
    ''' <summary>
    ''' A structure bsp element is three four-byte Integers, 4 padding bytes and a 16-byte
    ''' reference, 32 in all. As a block field it is the last top-level field, ending the header at
    ''' 1456.
    ''' </summary>
    <TagField("structure bsps", 32, TagFieldAttribute.FieldType.Block)>
    Public structure_bsps As List(Of STRUCTURE_BSPS_BLOCK)
    Class STRUCTURE_BSPS_BLOCK
        ''' <summary>
        ''' bsp offset, bsp size and bsp magic are Int1 fields, four-byte signed Integers, so each
        ''' holds at most 2147483647.
        ''' </summary>
        <TagField("bsp offset", 1, TagFieldAttribute.FieldType.Int1)>
        Public bsp_offset As Integer
        <TagField("bsp size", 1, TagFieldAttribute.FieldType.Int1)>
        Public bsp_size As Integer
        <TagField("bsp magic", 1, TagFieldAttribute.FieldType.Int1)>
        Public bsp_magic As Integer
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)>
        Public padding As Byte()
        <TagField("structure bsp^", 16, TagFieldAttribute.FieldType.TagReference)>
        Public structure_bsp As New TAG_REFERENCE
    End Class
End Class
