''' <summary>
''' Declares the in-memory shape of a "coll" tag as a tree of public fields, each marked with a
''' TagField attribute that gives a label, a count or byte length, and a field kind. The 664-byte
''' header holds scalars, tag references and padding, followed by five List fields whose element
''' classes nest further. REGIONS_BLOCK owns a permutations list, and NODES_BLOCK owns BSPS_BLOCK,
''' which in turn owns eight lists of BSP records. The length declared on every Block field equals
''' the summed sizes of its element class's fields, so adding, removing or resizing a field changes
''' both that element size and any length declared for it. The class has no methods; all values are
''' plain fields.
''' </summary>
<Tag("model_collision_geometry", "coll", "????", "????", 10, 664)>
Public Class MODEL_COLLISION_GEOMETRY_TAG
    Inherits HaloTag
    ''' <summary>
    ''' The six constants repeat the Tag attribute's arguments one for one, so a change to either
    ''' side leaves them disagreeing.
    ''' </summary>
    Public Const Extension As String = "model_collision_geometry"
    Public Const FourCC As String = "coll"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 10
    ''' <summary>
    ''' 664 is the sum of the header fields below: 4 bytes per Int32 or Single, 2 per Short or Enum,
    ''' 16 per TagReference, 8 per Float2, the declared padding lengths, and 12 for each of the five
    ''' Block fields (60 in all).
    ''' </summary>
    Public Const HeaderLength As Integer = 664
    ''' <summary>
    ''' For scalar kinds the second attribute argument is an element count (1 here, 2 for Float2, 3
    ''' for Float3), while for String, Padding, TagReference and Block it is a byte length.
    ''' </summary>
    <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Int32
    <TagField("indirect damage material", 1, TagFieldAttribute.FieldType.Short1)> Public indirect_damage_material As Short
    ''' <summary>
    ''' Padding fields are Byte arrays with no initializer, so they are Nothing until something
    ''' assigns them; their length lives only in the attribute.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    <TagField("maximum body vitality", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_body_vitality As Single
    <TagField("body system shock", 1, TagFieldAttribute.FieldType.Float1)> Public body_system_shock As Single
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
    <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    ''' <summary>
    ''' Text after the colon in a label, such as a range or a unit like seconds, stays in the label
    ''' and is dropped from the field name.
    ''' </summary>
    <TagField("friendly damage resistance:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public friendly_damage_resistance As Single
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_3 As Byte()
    <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_4 As Byte()
    ''' <summary>
    ''' TagReference fields occupy 16 bytes each and, unlike List and array fields, are constructed
    ''' with New, so they are never Nothing on a fresh instance.
    ''' </summary>
    <TagField("localized damage effect", 16, TagFieldAttribute.FieldType.TagReference)> Public localized_damage_effect As New TAG_REFERENCE()
    <TagField("area damage effect threshold:[0,1]", 1, TagFieldAttribute.FieldType.Float1)> Public area_damage_effect_threshold As Single
    <TagField("area damage effect", 16, TagFieldAttribute.FieldType.TagReference)> Public area_damage_effect As New TAG_REFERENCE()
    <TagField("body damaged threshold", 1, TagFieldAttribute.FieldType.Float1)> Public body_damaged_threshold As Single
    <TagField("body damaged effect", 16, TagFieldAttribute.FieldType.TagReference)> Public body_damaged_effect As New TAG_REFERENCE()
    <TagField("body depleted effect", 16, TagFieldAttribute.FieldType.TagReference)> Public body_depleted_effect As New TAG_REFERENCE()
    <TagField("body destroyed threshold", 1, TagFieldAttribute.FieldType.Float1)> Public body_destroyed_threshold As Single
    <TagField("body destroyed effect", 16, TagFieldAttribute.FieldType.TagReference)> Public body_destroyed_effect As New TAG_REFERENCE()
    <TagField("maximum shield vitality", 1, TagFieldAttribute.FieldType.Float1)> Public maximum_shield_vitality As Single
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_5 As Byte()
    <TagField("shield material type", 1, TagFieldAttribute.FieldType.Enum)> Public shield_material_type As Short
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_6 As Byte()
    <TagField("shield failure function", 1, TagFieldAttribute.FieldType.Enum)> Public shield_failure_function As Short
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_7 As Byte()
    <TagField("shield failure threshold", 1, TagFieldAttribute.FieldType.Float1)> Public shield_failure_threshold As Single
    <TagField("failing shield leak fraction", 1, TagFieldAttribute.FieldType.Float1)> Public failing_shield_leak_fraction As Single
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_8 As Byte()
    <TagField("minimum stun damage", 1, TagFieldAttribute.FieldType.Float1)> Public minimum_stun_damage As Single
    <TagField("stun time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public stun_time As Single
    <TagField("recharge time:seconds", 1, TagFieldAttribute.FieldType.Float1)> Public recharge_time As Single
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_9 As Byte()
    <TagField("", 96, TagFieldAttribute.FieldType.Padding)> Public padding_10 As Byte()
    <TagField("shield damaged threshold", 1, TagFieldAttribute.FieldType.Float1)> Public shield_damaged_threshold As Single
    <TagField("shield damaged effect", 16, TagFieldAttribute.FieldType.TagReference)> Public shield_damaged_effect As New TAG_REFERENCE()
    <TagField("shield depleted effect", 16, TagFieldAttribute.FieldType.TagReference)> Public shield_depleted_effect As New TAG_REFERENCE()
    <TagField("shield recharging effect", 16, TagFieldAttribute.FieldType.TagReference)> Public shield_recharging_effect As New TAG_REFERENCE()
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_11 As Byte()
    <TagField("", 112, TagFieldAttribute.FieldType.Padding)> Public padding_12 As Byte()
    ''' <summary>
    ''' 72 matches MATERIALS_BLOCK: name 32 + flags 4 + material type 2 + padding 2 + two Singles 8
    ''' + padding 12 + one Single 4 + padding 8 = 72.
    ''' </summary>
    <TagField("materials", 72, TagFieldAttribute.FieldType.Block)> Public materials As List(Of MATERIALS_BLOCK)
    ''' <summary>
    ''' 84 matches REGIONS_BLOCK: 32 + 4 + 4 + 4 + 12 + a 16-byte reference + 12 for the nested
    ''' permutations Block field = 84, so a nested list counts 12 bytes in its parent, not the size
    ''' of its elements.
    ''' </summary>
    <TagField("regions", 84, TagFieldAttribute.FieldType.Block)> Public regions As List(Of REGIONS_BLOCK)
    ''' <summary>
    ''' MODIFIERS_BLOCK is a single 52-byte padding run, which is why this length is 52.
    ''' </summary>
    <TagField("modifiers", 52, TagFieldAttribute.FieldType.Block)> Public modifiers As List(Of MODIFIERS_BLOCK)
    <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_13 As Byte()
    ''' <summary>
    ''' x, y and z are Float2 fields, so each holds two Singles and takes 8 bytes of the header.
    ''' </summary>
    <TagField("x", 2, TagFieldAttribute.FieldType.Float2)> Public x As Single()
    <TagField("y", 2, TagFieldAttribute.FieldType.Float2)> Public y As Single()
    <TagField("z", 2, TagFieldAttribute.FieldType.Float2)> Public z As Single()
    ''' <summary>
    ''' 32 matches PATHFINDING_SPHERES_BLOCK: node 2 + padding 2 + padding 12 + center 12 + radius
    ''' 4.
    ''' </summary>
    <TagField("pathfinding spheres", 32, TagFieldAttribute.FieldType.Block)> Public pathfinding_spheres As List(Of PATHFINDING_SPHERES_BLOCK)
    ''' <summary>
    ''' 64 matches NODES_BLOCK: name 32 + four Shorts 8 + padding 12 + 12 for the bsps Block field.
    ''' </summary>
    <TagField("nodes", 64, TagFieldAttribute.FieldType.Block)> Public nodes As List(Of NODES_BLOCK)
    Public Class MATERIALS_BLOCK
        ''' <summary>
        ''' String fields count as 32 bytes in every size total here, whatever the String holds.
        ''' </summary>
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Int32
        <TagField("material type", 1, TagFieldAttribute.FieldType.Enum)> Public material_type As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("shield leak percentage", 1, TagFieldAttribute.FieldType.Float1)> Public shield_leak_percentage As Single
        <TagField("shield damage multiplier", 1, TagFieldAttribute.FieldType.Float1)> Public shield_damage_multiplier As Single
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("body damage multiplier", 1, TagFieldAttribute.FieldType.Float1)> Public body_damage_multiplier As Single
        <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_2 As Byte()
    End Class
    Public Class REGIONS_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("flags", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Int32
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("damage threshold", 1, TagFieldAttribute.FieldType.Float1)> Public damage_threshold As Single
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        <TagField("destroyed effect", 16, TagFieldAttribute.FieldType.TagReference)> Public destroyed_effect As New TAG_REFERENCE()
        <TagField("permutations", 32, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)
        ''' <summary>
        ''' A permutation entry is only its 32-byte name, matching the 32 declared on the
        ''' permutations field.
        ''' </summary>
        Public Class PERMUTATIONS_BLOCK
            <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        End Class
    End Class
    Public Class MODIFIERS_BLOCK
        <TagField("", 52, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
    End Class
    Public Class PATHFINDING_SPHERES_BLOCK
        <TagField("node", 1, TagFieldAttribute.FieldType.Short1)> Public node As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1 As Byte()
        ''' <summary>
        ''' Float3 fields hold three Singles (12 bytes); the array itself starts as Nothing.
        ''' </summary>
        <TagField("center", 3, TagFieldAttribute.FieldType.Float3)> Public center As Single()
        <TagField("radius", 1, TagFieldAttribute.FieldType.Float1)> Public radius As Single
    End Class
    Public Class NODES_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        ''' <summary>
        ''' region, the three node link fields, sphere node and the indices in the BSP records are
        ''' stored as raw numbers; nothing in this class resolves or range-checks them.
        ''' </summary>
        <TagField("region", 1, TagFieldAttribute.FieldType.Short1)> Public region As Short
        <TagField("parent node", 1, TagFieldAttribute.FieldType.Short1)> Public parent_node As Short
        <TagField("next sibling node", 1, TagFieldAttribute.FieldType.Short1)> Public next_sibling_node As Short
        <TagField("first child node", 1, TagFieldAttribute.FieldType.Short1)> Public first_child_node As Short
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding As Byte()
        ''' <summary>
        ''' 96 is eight nested Block fields at 12 bytes each, which makes up the whole of
        ''' BSPS_BLOCK.
        ''' </summary>
        <TagField("bsps", 96, TagFieldAttribute.FieldType.Block)> Public bsps As List(Of BSPS_BLOCK)
        Public Class BSPS_BLOCK
            <TagField("bsp3d nodes", 12, TagFieldAttribute.FieldType.Block)> Public bsp3d_nodes As List(Of BSP3D_NODES_BLOCK)
            <TagField("planes", 16, TagFieldAttribute.FieldType.Block)> Public planes As List(Of PLANES_BLOCK)
            <TagField("leaves", 8, TagFieldAttribute.FieldType.Block)> Public leaves As List(Of LEAVES_BLOCK)
            <TagField("bsp2d references", 8, TagFieldAttribute.FieldType.Block)> Public bsp2d_references As List(Of BSP2D_REFERENCES_BLOCK)
            <TagField("bsp2d nodes", 20, TagFieldAttribute.FieldType.Block)> Public bsp2d_nodes As List(Of BSP2D_NODES_BLOCK)
            <TagField("surfaces", 12, TagFieldAttribute.FieldType.Block)> Public surfaces As List(Of SURFACES_BLOCK)
            <TagField("edges", 24, TagFieldAttribute.FieldType.Block)> Public edges As List(Of EDGES_BLOCK)
            <TagField("vertices", 16, TagFieldAttribute.FieldType.Block)> Public vertices As List(Of VERTICES_BLOCK)
            Public Class BSP3D_NODES_BLOCK
                ''' <summary>
                ''' Int1 fields map to Int32 (4 bytes), so each record is three Int32 values,
                ''' matching the 12 declared for bsp3d nodes.
                ''' </summary>
                <TagField("plane", 1, TagFieldAttribute.FieldType.Int1)> Public plane As Int32
                <TagField("back child", 1, TagFieldAttribute.FieldType.Int1)> Public back_child As Int32
                <TagField("front child", 1, TagFieldAttribute.FieldType.Int1)> Public front_child As Int32
            End Class
            Public Class PLANES_BLOCK
                ''' <summary>
                ''' A single Float4 of four Singles gives the 16 bytes declared for planes.
                ''' </summary>
                <TagField("plane", 4, TagFieldAttribute.FieldType.Float4)> Public plane As Single()
            End Class
            ''' <summary>
            ''' flags and the reference count are 2-byte Shorts and first bsp2d reference is a
            ''' 4-byte Int32, totalling the 8 declared for leaves.
            ''' </summary>
            Public Class LEAVES_BLOCK
                <TagField("flags*", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
                <TagField("bsp2d reference count", 1, TagFieldAttribute.FieldType.Short1)> Public bsp2d_reference_count As Short
                <TagField("first bsp2d reference", 1, TagFieldAttribute.FieldType.Int1)> Public first_bsp2d_reference As Int32
            End Class
            Public Class BSP2D_REFERENCES_BLOCK
                ''' <summary>
                ''' Two Int32 values give the 8 bytes declared for bsp2d references.
                ''' </summary>
                <TagField("plane", 1, TagFieldAttribute.FieldType.Int1)> Public plane As Int32
                <TagField("bsp2d node", 1, TagFieldAttribute.FieldType.Int1)> Public bsp2d_node As Int32
            End Class
            Public Class BSP2D_NODES_BLOCK
                ''' <summary>
                ''' Float3 12 + two Int32 children 8 = 20, the length declared for bsp2d nodes.
                ''' </summary>
                <TagField("plane", 3, TagFieldAttribute.FieldType.Float3)> Public plane As Single()
                <TagField("left child", 1, TagFieldAttribute.FieldType.Int1)> Public left_child As Int32
                <TagField("right child", 1, TagFieldAttribute.FieldType.Int1)> Public right_child As Int32
            End Class
            Public Class SURFACES_BLOCK
                <TagField("plane", 1, TagFieldAttribute.FieldType.Int1)> Public plane As Int32
                <TagField("first edge", 1, TagFieldAttribute.FieldType.Int1)> Public first_edge As Int32
                ''' <summary>
                ''' CharFlags and Char fields are single Bytes; with two Int32 values and a Short
                ''' material they total 4 + 4 + 1 + 1 + 2 = 12, the surfaces length.
                ''' </summary>
                <TagField("flags*", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags As Byte
                <TagField("breakable surface", 1, TagFieldAttribute.FieldType.Char)> Public breakable_surface As Byte
                <TagField("material", 1, TagFieldAttribute.FieldType.Short1)> Public material As Short
            End Class
            Public Class EDGES_BLOCK
                ''' <summary>
                ''' Six Int32 fields give the 24 bytes declared for edges.
                ''' </summary>
                <TagField("start vertex", 1, TagFieldAttribute.FieldType.Int1)> Public start_vertex As Int32
                <TagField("end vertex", 1, TagFieldAttribute.FieldType.Int1)> Public end_vertex As Int32
                <TagField("forward edge", 1, TagFieldAttribute.FieldType.Int1)> Public forward_edge As Int32
                <TagField("reverse edge", 1, TagFieldAttribute.FieldType.Int1)> Public reverse_edge As Int32
                <TagField("left surface", 1, TagFieldAttribute.FieldType.Int1)> Public left_surface As Int32
                <TagField("right surface", 1, TagFieldAttribute.FieldType.Int1)> Public right_surface As Int32
            End Class
            Public Class VERTICES_BLOCK
                ''' <summary>
                ''' point (three Singles, 12 bytes) plus first edge (4) gives 16, the vertices
                ''' length.
                ''' </summary>
                <TagField("point", 3, TagFieldAttribute.FieldType.Float3)> Public point As Single()
                <TagField("first edge", 1, TagFieldAttribute.FieldType.Int1)> Public first_edge As Int32
            End Class
        End Class
    End Class
End Class
