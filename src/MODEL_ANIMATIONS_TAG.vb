''' <summary>
''' Describes the binary layout of a model_animations tag entirely through metadata: each public
''' field carries a TagField attribute giving a label, a size or count, and a field type, and each
''' nested class describes one element of a repeated Block field. The class has no logic of its own,
''' and its Code region is empty. The sizes are consistent with one another. Each nested class's
''' field widths add up to the number on the Block field that lists it, counting 12 bytes per Block
''' field, so editing a class means updating that number in its parent. Nested classes reuse the
''' names ANIMATIONS_BLOCK, WEAPONS_BLOCK and IK_POINTS_BLOCK, and VB resolves each reference to the
''' innermost enclosing declaration.
''' </summary>
<Tag("model_animations", "antr", "????", "????", 4, 128)>
Public Class MODEL_ANIMATIONS_TAG

    Inherits HaloTag
    ''' <summary>
    ''' These constants repeat the Tag attribute's arguments one for one, and nothing here ties the
    ''' two together, so change both at once.
    ''' </summary>
    Public Const Extension As String = "model_animations"
    Public Const FourCC As String = "antr"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 4
    ''' <summary>
    ''' The top-level fields below add up to this same 128: ten Block fields at 12 bytes each (120),
    ''' plus 4 for the Single, 2 for the flags and 2 of padding.
    ''' </summary>
    Public Const HeaderLength As Integer = 128

#Region "Code"

#End Region
#Region "Tag Structure"
    ''' <summary>
    ''' For a Block field the second argument equals one element's byte size. OBJECTS_BLOCK holds
    ''' three Shorts (6) and 14 bytes of padding, which gives 20. List fields have no New, so they
    ''' stay Nothing until assigned.
    ''' </summary>
    <TagField("OBJECTS", 20, TagFieldAttribute.FieldType.Block)> Public objects As List(Of OBJECTS_BLOCK)
    <TagField("UNITS", 100, TagFieldAttribute.FieldType.Block)> Public units As List(Of UNITS_BLOCK)
    ''' <summary>
    ''' At this level only the top-level WEAPONS_BLOCK (28 bytes) is in scope, not the 188-byte
    ''' class nested in UNITS_BLOCK.
    ''' </summary>
    <TagField("WEAPONS", 28, TagFieldAttribute.FieldType.Block)> Public weapons As List(Of WEAPONS_BLOCK)
    <TagField("VEHICLES", 116, TagFieldAttribute.FieldType.Block)> Public vehicles As List(Of VEHICLES_BLOCK)
    <TagField("DEVICES", 96, TagFieldAttribute.FieldType.Block)> Public devices As List(Of DEVICES_BLOCK)
    ''' <summary>
    ''' UNIT_DAMAGE_BLOCK is a single Short, hence the element size of 2.
    ''' </summary>
    <TagField("UNIT DAMAGE", 2, TagFieldAttribute.FieldType.Block)> Public unit_damage As List(Of UNIT_DAMAGE_BLOCK)
    <TagField("FIRST PERSON WEAPONS", 28, TagFieldAttribute.FieldType.Block)> Public first_person_weapons As List(Of FIRST_PERSON_WEAPONS_BLOCK)
    <TagField("sound references", 20, TagFieldAttribute.FieldType.Block)> Public sound_references As List(Of SOUND_REFERENCES_BLOCK)
    <TagField("limp body node radius", 1, TagFieldAttribute.FieldType.Float1)> Public limp_body_node_radius As Single
    ''' <summary>
    ''' WordFlags is held in a 16-bit Short. The DWordFlags field in NODES_BLOCK uses a 32-bit
    ''' Integer instead.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
    ''' <summary>
    ''' With these 2 bytes, the radius, the flags and the padding together occupy 8 bytes.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    <TagField("nodes", 64, TagFieldAttribute.FieldType.Block)> Public nodes As List(Of NODES_BLOCK)
    ''' <summary>
    ''' Resolves to the 180-byte ANIMATIONS_BLOCK at the end of this class, not to any of the
    ''' one-Short ANIMATIONS_BLOCK classes nested inside other blocks.
    ''' </summary>
    <TagField("animations", 180, TagFieldAttribute.FieldType.Block)> Public animations As List(Of ANIMATIONS_BLOCK)
#End Region
#Region "Child Structures"
    Public Class OBJECTS_BLOCK
        <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
        ''' <summary>
        ''' The label stays "function". The VB name carries a leading underscore because Function is
        ''' a reserved word.
        ''' </summary>
        <TagField("function", 1, TagFieldAttribute.FieldType.Enum)> Public _function As Short
        <TagField("function controls", 1, TagFieldAttribute.FieldType.Enum)> Public function_controls As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    End Class
    ''' <summary>
    ''' 100 bytes: a 32-byte label, four Singles (16), four Shorts (8), 8 of padding, and three
    ''' Block fields (36).
    ''' </summary>
    Public Class UNITS_BLOCK
        <TagField("label^", 32, TagFieldAttribute.FieldType.String)> Public label As String
        <TagField("right yaw per frame", 1, TagFieldAttribute.FieldType.Float1)> Public right_yaw_per_frame As Single
        <TagField("left yaw per frame", 1, TagFieldAttribute.FieldType.Float1)> Public left_yaw_per_frame As Single
        <TagField("right frame count", 1, TagFieldAttribute.FieldType.Short1)> Public right_frame_count As Short
        <TagField("left frame count", 1, TagFieldAttribute.FieldType.Short1)> Public left_frame_count As Short
        <TagField("down pitch per frame", 1, TagFieldAttribute.FieldType.Float1)> Public down_pitch_per_frame As Single
        <TagField("up pitch per frame", 1, TagFieldAttribute.FieldType.Float1)> Public up_pitch_per_frame As Single
        <TagField("down pitch frame count", 1, TagFieldAttribute.FieldType.Short1)> Public down_pitch_frame_count As Short
        <TagField("up pitch frame count", 1, TagFieldAttribute.FieldType.Short1)> Public up_pitch_frame_count As Short
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        ''' <summary>
        ''' Inside UNITS_BLOCK this name resolves to the nested class just below, so each element is
        ''' a 2-byte single Short.
        ''' </summary>
        <TagField("animations", 2, TagFieldAttribute.FieldType.Block)> Public animations As List(Of ANIMATIONS_BLOCK)
        <TagField("ik points", 64, TagFieldAttribute.FieldType.Block)> Public ik_points As List(Of IK_POINTS_BLOCK)
        ''' <summary>
        ''' Resolves to UNITS_BLOCK.WEAPONS_BLOCK, whose elements are 188 bytes, not to the
        ''' top-level 28-byte WEAPONS_BLOCK.
        ''' </summary>
        <TagField("weapons", 188, TagFieldAttribute.FieldType.Block)> Public weapons As List(Of WEAPONS_BLOCK)
        Public Class ANIMATIONS_BLOCK
            <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
        End Class
        Public Class IK_POINTS_BLOCK
            <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String
            <TagField("attach to marker", 32, TagFieldAttribute.FieldType.String)> Public attach_to_marker As String
        End Class
        ''' <summary>
        ''' 188 bytes: three 32-byte strings (96), four Singles and four Shorts (24), 32 of padding,
        ''' and three Block fields (36). It repeats its parent's yaw and pitch fields with values of
        ''' its own.
        ''' </summary>
        Public Class WEAPONS_BLOCK
            <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
            <TagField("grip marker", 32, TagFieldAttribute.FieldType.String)> Public grip_marker As String
            <TagField("hand marker", 32, TagFieldAttribute.FieldType.String)> Public hand_marker As String
            <TagField("right yaw per frame", 1, TagFieldAttribute.FieldType.Float1)> Public right_yaw_per_frame As Single
            <TagField("left yaw per frame", 1, TagFieldAttribute.FieldType.Float1)> Public left_yaw_per_frame As Single
            <TagField("right frame count", 1, TagFieldAttribute.FieldType.Short1)> Public right_frame_count As Short
            <TagField("left frame count", 1, TagFieldAttribute.FieldType.Short1)> Public left_frame_count As Short
            <TagField("down pitch per frame", 1, TagFieldAttribute.FieldType.Float1)> Public down_pitch_per_frame As Single
            <TagField("up pitch per frame", 1, TagFieldAttribute.FieldType.Float1)> Public up_pitch_per_frame As Single
            <TagField("down pitch frame count", 1, TagFieldAttribute.FieldType.Short1)> Public down_pitch_frame_count As Short
            <TagField("up pitch frame count", 1, TagFieldAttribute.FieldType.Short1)> Public up_pitch_frame_count As Short
            <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
            <TagField("animations", 2, TagFieldAttribute.FieldType.Block)> Public animations As List(Of ANIMATIONS_BLOCK)
            <TagField("ik points", 64, TagFieldAttribute.FieldType.Block)> Public ik_points As List(Of IK_POINTS_BLOCK)
            ''' <summary>
            ''' Each element is 60 bytes: a 32-byte label, 16 of padding and one 12-byte Block
            ''' field.
            ''' </summary>
            <TagField("weapon types", 60, TagFieldAttribute.FieldType.Block)> Public weapon_types As List(Of WEAPON_TYPES_BLOCK)
            Public Class ANIMATIONS_BLOCK
                <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
            End Class
            Public Class IK_POINTS_BLOCK
                <TagField("marker", 32, TagFieldAttribute.FieldType.String)> Public marker As String
                <TagField("attach to marker", 32, TagFieldAttribute.FieldType.String)> Public attach_to_marker As String
            End Class
            Public Class WEAPON_TYPES_BLOCK
                <TagField("label^", 32, TagFieldAttribute.FieldType.String)> Public label As String
                <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
                <TagField("animations", 2, TagFieldAttribute.FieldType.Block)> Public animations As List(Of ANIMATIONS_BLOCK)
                ''' <summary>
                ''' Being innermost, this one-Short class is the one that WEAPON_TYPES_BLOCK's
                ''' animations field uses.
                ''' </summary>
                Public Class ANIMATIONS_BLOCK
                    <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
                End Class
            End Class
        End Class
    End Class
    ''' <summary>
    ''' 28 bytes: 16 of padding plus one 12-byte Block field.
    ''' </summary>
    Public Class WEAPONS_BLOCK
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("animations", 2, TagFieldAttribute.FieldType.Block)> Public animations As List(Of ANIMATIONS_BLOCK)
        Public Class ANIMATIONS_BLOCK
            <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
        End Class
    End Class
    ''' <summary>
    ''' 116 bytes: the same eight yaw and pitch fields as UNITS_BLOCK (24), 68 of padding, and two
    ''' Block fields (24).
    ''' </summary>
    Public Class VEHICLES_BLOCK
        <TagField("right yaw per frame", 1, TagFieldAttribute.FieldType.Float1)> Public right_yaw_per_frame As Single
        <TagField("left yaw per frame", 1, TagFieldAttribute.FieldType.Float1)> Public left_yaw_per_frame As Single
        <TagField("right frame count", 1, TagFieldAttribute.FieldType.Short1)> Public right_frame_count As Short
        <TagField("left frame count", 1, TagFieldAttribute.FieldType.Short1)> Public left_frame_count As Short
        <TagField("down pitch per frame", 1, TagFieldAttribute.FieldType.Float1)> Public down_pitch_per_frame As Single
        <TagField("up pitch per frame", 1, TagFieldAttribute.FieldType.Float1)> Public up_pitch_per_frame As Single
        <TagField("down pitch frame count", 1, TagFieldAttribute.FieldType.Short1)> Public down_pitch_frame_count As Short
        <TagField("up pitch frame count", 1, TagFieldAttribute.FieldType.Short1)> Public up_pitch_frame_count As Short
        <TagField("", 68, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("animations", 2, TagFieldAttribute.FieldType.Block)> Public animations As List(Of ANIMATIONS_BLOCK)
        <TagField("suspension animations", 20, TagFieldAttribute.FieldType.Block)> Public suspension_animations As List(Of SUSPENSION_ANIMATIONS_BLOCK)
        Public Class ANIMATIONS_BLOCK
            <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
        End Class
        ''' <summary>
        ''' 20 bytes: two Shorts (4), two Singles (8) and 8 of padding.
        ''' </summary>
        Public Class SUSPENSION_ANIMATIONS_BLOCK
            <TagField("mass point index", 1, TagFieldAttribute.FieldType.Short1)> Public mass_point_index As Short
            <TagField("animation^", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
            <TagField("full extension ground_depth", 1, TagFieldAttribute.FieldType.Float1)> Public full_extension_ground_depth As Single
            <TagField("full compression ground_depth", 1, TagFieldAttribute.FieldType.Float1)> Public full_compression_ground_depth As Single
            <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        End Class
    End Class
    ''' <summary>
    ''' 96 bytes: 84 of padding and one 12-byte Block field.
    ''' </summary>
    Public Class DEVICES_BLOCK
        <TagField("", 84, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("animations", 2, TagFieldAttribute.FieldType.Block)> Public animations As List(Of ANIMATIONS_BLOCK)
        Public Class ANIMATIONS_BLOCK
            <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
        End Class
    End Class
    ''' <summary>
    ''' A lone 2-byte Short, matching the size of 2 on the unit_damage field.
    ''' </summary>
    Public Class UNIT_DAMAGE_BLOCK
        <TagField("animation^", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
    End Class
    Public Class FIRST_PERSON_WEAPONS_BLOCK
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("animations", 2, TagFieldAttribute.FieldType.Block)> Public animations As List(Of ANIMATIONS_BLOCK)
        Public Class ANIMATIONS_BLOCK
            <TagField("animation", 1, TagFieldAttribute.FieldType.Short1)> Public animation As Short
        End Class
    End Class
    ''' <summary>
    ''' 20 bytes: a 16-byte TagReference and 4 of padding.
    ''' </summary>
    Public Class SOUND_REFERENCES_BLOCK
        ''' <summary>
        ''' Created with New, so unlike the Block lists this reference is never Nothing on a freshly
        ''' made element.
        ''' </summary>
        <TagField("sound^", 16, TagFieldAttribute.FieldType.TagReference)> Public sound As New TAG_REFERENCE
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    ''' <summary>
    ''' 64 bytes: a 32-byte name, three Shorts plus 2 of padding (8), a 32-bit flags Integer (4), a
    ''' three-Single vector (12), one Single (4) and 4 of padding.
    ''' </summary>
    Public Class NODES_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("next sibling node index", 1, TagFieldAttribute.FieldType.Short1)> Public next_sibling_node_index As Short
        <TagField("first child node index", 1, TagFieldAttribute.FieldType.Short1)> Public first_child_node_index As Short
        <TagField("parent node index", 1, TagFieldAttribute.FieldType.Short1)> Public parent_node_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("Node joint flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public Node_joint_flags As Integer
        ''' <summary>
        ''' Float3 takes a count of 3 and maps to a Single array. The array starts as Nothing, and
        ''' its three values make up 12 of the element's 64 bytes.
        ''' </summary>
        <TagField("base vector", 3, TagFieldAttribute.FieldType.Float3)> Public base_vector As Single()
        <TagField("vector range", 1, TagFieldAttribute.FieldType.Float1)> Public vector_range As Single
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    End Class
    ''' <summary>
    ''' 180 bytes. The fields before frame info take 72, the six flag-data Integers with their
    ''' paddings and the offset take 48, and the three Prestructure fields make up the remaining 60,
    ''' 20 each.
    ''' </summary>
    Public Class ANIMATIONS_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        ''' <summary>
        ''' Square brackets let the keyword Type serve as the field name, while the label remains
        ''' "type".
        ''' </summary>
        <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public [type] As Short
        <TagField("frame count", 1, TagFieldAttribute.FieldType.Short1)> Public frame_count As Short
        <TagField("frame size", 1, TagFieldAttribute.FieldType.Short1)> Public frame_size As Short
        <TagField("frame info type", 1, TagFieldAttribute.FieldType.Enum)> Public frame_info_type As Short
        ''' <summary>
        ''' Int1 fields are 32-bit Integers, so this field and the other Int1 fields take 4 bytes
        ''' each.
        ''' </summary>
        <TagField("node list checksum", 1, TagFieldAttribute.FieldType.Int1)> Public node_list_checksum As Integer
        <TagField("node count", 1, TagFieldAttribute.FieldType.Short1)> Public node_count As Short
        <TagField("loop frame index", 1, TagFieldAttribute.FieldType.Short1)> Public loop_frame_index As Short
        <TagField("weight", 1, TagFieldAttribute.FieldType.Float1)> Public weight As Single
        <TagField("key frame index", 1, TagFieldAttribute.FieldType.Short1)> Public key_frame_index As Short
        <TagField("second key frame index", 1, TagFieldAttribute.FieldType.Short1)> Public second_key_frame_index As Short
        <TagField("next animation", 1, TagFieldAttribute.FieldType.Short1)> Public next_animation As Short
        ''' <summary>
        ''' The "*" in this label, like the "^" in others, is part of the label text only. VB field
        ''' names never carry it.
        ''' </summary>
        <TagField("flags*", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
        <TagField("sound", 1, TagFieldAttribute.FieldType.Short1)> Public sound As Short
        <TagField("sound frame index", 1, TagFieldAttribute.FieldType.Short1)> Public sound_frame_index As Short
        ''' <summary>
        ''' The Char field type is held in one Byte, so each foot frame index ranges from 0 to 255,
        ''' unlike the Short indices above.
        ''' </summary>
        <TagField("left foot frame index", 1, TagFieldAttribute.FieldType.Char)> Public left_foot_frame_index As Byte
        <TagField("right foot frame index", 1, TagFieldAttribute.FieldType.Char)> Public right_foot_frame_index As Byte
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        ''' <summary>
        ''' Prestructure fields are created with New as DATA_CONTAINER instances, so they exist on a
        ''' new element before any data is assigned.
        ''' </summary>
        <TagField("frame info", 1, TagFieldAttribute.FieldType.Prestructure)> Public frame_info As New DATA_CONTAINER
        <TagField("node translation flag data a", 1, TagFieldAttribute.FieldType.Int1)> Public node_translation_flag_data_a As Integer
        <TagField("node translation flag data b", 1, TagFieldAttribute.FieldType.Int1)> Public node_translation_flag_data_b As Integer
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
        <TagField("node rotation flag data a", 1, TagFieldAttribute.FieldType.Int1)> Public node_rotation_flag_data_a As Integer
        <TagField("node rotation flag data b", 1, TagFieldAttribute.FieldType.Int1)> Public node_rotation_flag_data_b As Integer
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
        <TagField("node scale flag data a", 1, TagFieldAttribute.FieldType.Int1)> Public node_scale_flag_data_a As Integer
        <TagField("node scale flag data b", 1, TagFieldAttribute.FieldType.Int1)> Public node_scale_flag_data_b As Integer
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
        ''' <summary>
        ''' The ":bytes" suffix stays in the label, and the field name drops it.
        ''' </summary>
        <TagField("offset to compressed data:bytes", 1, TagFieldAttribute.FieldType.Int1)> Public offset_to_compressed_data As Integer
        ''' <summary>
        ''' Default data and frame data follow the offset with no padding between them and close the
        ''' element as its last 40 bytes.
        ''' </summary>
        <TagField("default data", 1, TagFieldAttribute.FieldType.Prestructure)> Public default_data As New DATA_CONTAINER
        <TagField("frame data", 1, TagFieldAttribute.FieldType.Prestructure)> Public frame_data As New DATA_CONTAINER
    End Class
#End Region

End Class
