' Describes the on-disk layout of a scenario_structure_bsp tag as a tree of public fields. Each
' field carries a TagField attribute giving a display label, a size number and a field type, and
' the class-level Tag attribute supplies the extension, four-character codes, version and header
' length. Top-level fields make up the 648-byte header. Each Block field is a list of a nested
' record class, whose own attributes describe one element. Declaration order follows the layout:
' adding up the sizes in order reproduces each declared header and element length, so inserting,
' removing or resizing a field throws those totals off.
Imports System.ComponentModel
Imports System.Drawing.Design
''' <summary>
''' Every argument comes from the constants declared just below, so editing a constant changes both
''' the public value and the registration metadata at once.
''' </summary>
<Tag(SCENARIO_STRUCTURE_BSP_TAG.Extension, SCENARIO_STRUCTURE_BSP_TAG.FourCC, SCENARIO_STRUCTURE_BSP_TAG.ParentFourCC, SCENARIO_STRUCTURE_BSP_TAG.GrandParentFourCC, SCENARIO_STRUCTURE_BSP_TAG.Version, SCENARIO_STRUCTURE_BSP_TAG.HeaderLength)> _
Public Class SCENARIO_STRUCTURE_BSP_TAG
    Inherits HaloTag
    Public Const Extension As String = "scenario_structure_bsp"
    Public Const FourCC As String = "sbsp"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 5
    ''' <summary>
    ''' Counting each Block reference as 12 bytes (COLLISION_BSP_BLOCK fits eight of them into 96),
    ''' the fixed top-level fields add up to 608. That leaves 40 of these 648 bytes for the two
    ''' Prestructure fields, cluster data and sound PAS data.
    ''' </summary>
    Public Const HeaderLength As Integer = 648

    ''' <summary>
    ''' TagReference fields occupy 16 bytes and are created with New, so they are never Nothing on a
    ''' fresh instance. The array and List fields, by contrast, start as Nothing until assigned.
    ''' </summary>
    <TagField("lightmaps", 16, TagFieldAttribute.FieldType.TagReference)> Public lightmaps As New TAG_REFERENCE
    ''' <summary>
    ''' Float1 maps to a single Single (4 bytes); vehicle floor and ceiling together take bytes 16
    ''' to 23 of the header.
    ''' </summary>
    <TagField("vehicle floor:world units", 1, TagFieldAttribute.FieldType.Float1)> Public vehicle_floor As Single
    <TagField("vehicle ceiling:world units", 1, TagFieldAttribute.FieldType.Float1)> Public vehicle_ceiling As Single
    ''' <summary>
    ''' Padding fields record only a byte count; the array itself is unallocated, so the 20 in the
    ''' attribute is the only record of this gap's width, and changing it breaks the 648-byte total.
    ''' </summary>
    <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    ''' <summary>
    ''' For Float fields the attribute number is the element count of the Single array: 3 here, i.e.
    ''' 12 bytes. The array is not allocated until something assigns it.
    ''' </summary>
    <TagField("default ambient color", 3, TagFieldAttribute.FieldType.Float3)> Public default_ambient_color() As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("default distant light 0 color", 3, TagFieldAttribute.FieldType.Float3)> Public default_distant_light_0_color() As Single
    <TagField("default distant light 0 direction", 3, TagFieldAttribute.FieldType.Float3)> Public default_distant_light_0_direction() As Single
    <TagField("default distant light 1 color", 3, TagFieldAttribute.FieldType.Float3)> Public default_distant_light_1_color() As Single
    <TagField("default distant light 1 direction", 3, TagFieldAttribute.FieldType.Float3)> Public default_distant_light_1_direction() As Single
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    ''' <summary>
    ''' A Float4 holds four Singles, 16 bytes, one more component than the color triples around it.
    ''' </summary>
    <TagField("default reflection tint", 4, TagFieldAttribute.FieldType.Float4)> Public default_reflection_tint() As Single
    <TagField("default shadow vector", 3, TagFieldAttribute.FieldType.Float3)> Public default_shadow_vector() As Single
    <TagField("default shadow color", 3, TagFieldAttribute.FieldType.Float3)> Public default_shadow_color() As Single
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    ''' <summary>
    ''' For Block fields the number is the byte size of one element, not a count. Here that is a
    ''' 16-byte shader reference plus 4 bytes of padding, 20 in all.
    ''' </summary>
    <TagField("collision materials", 20, TagFieldAttribute.FieldType.Block)> Public collision_materials As List(Of COLLISION_MATERIALS_BLOCK)
    ''' <summary>
    ''' 96 bytes per element is the eight nested list fields of COLLISION_BSP_BLOCK at 12 bytes
    ''' each.
    ''' </summary>
    <TagField("collision bsp", 96, TagFieldAttribute.FieldType.Block)> Public collision_bsp As List(Of COLLISION_BSP_BLOCK)
    <TagField("nodes", 6, TagFieldAttribute.FieldType.Block)> Public nodes As List(Of NODES_BLOCK)
    ''' <summary>
    ''' Each Float2 axis holds two Singles (8 bytes); the three axes together span 24 bytes.
    ''' </summary>
    <TagField("world bounds x", 2, TagFieldAttribute.FieldType.Float2)> Public world_bounds_x() As Single
    <TagField("world bounds y", 2, TagFieldAttribute.FieldType.Float2)> Public world_bounds_y() As Single
    <TagField("world bounds z", 2, TagFieldAttribute.FieldType.Float2)> Public world_bounds_z() As Single
    ''' <summary>
    ''' LEAVES_BLOCK here binds to the 16-byte outer class. The 8-byte
    ''' COLLISION_BSP_BLOCK.LEAVES_BLOCK is only what the name means inside that nested class.
    ''' </summary>
    <TagField("leaves", 16, TagFieldAttribute.FieldType.Block)> Public leaves As List(Of LEAVES_BLOCK)
    <TagField("leaf surfaces", 8, TagFieldAttribute.FieldType.Block)> Public leaf_surfaces As List(Of LEAF_SURFACES_BLOCK)
    ''' <summary>
    ''' Binds to the outer SURFACES_BLOCK: three Shorts, 6 bytes per element, unlike the 12-byte
    ''' collision surface record.
    ''' </summary>
    <TagField("surfaces", 6, TagFieldAttribute.FieldType.Block)> Public surfaces As List(Of SURFACES_BLOCK)
    ''' <summary>
    ''' 32 bytes per element: 2-byte bitmap, 2 and 16 bytes of padding, and the 12-byte structure
    ''' materials reference.
    ''' </summary>
    <TagField("structure lightmaps", 32, TagFieldAttribute.FieldType.Block)> Public structure_lightmaps As List(Of STRUCTURE_LIGHTMAPS_BLOCK)
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_4() As Byte
    <TagField("lens flares", 16, TagFieldAttribute.FieldType.Block)> Public lens_flares As List(Of LENS_FLARES_BLOCK)
    <TagField("lens flare markers", 16, TagFieldAttribute.FieldType.Block)> Public lens_flare_markers As List(Of LENS_FLARE_MARKERS_BLOCK)
    ''' <summary>
    ''' 104 bytes per element: six Shorts (12), padding of 4 and 24, five 12-byte block references
    ''' (60), and the two Shorts for lens flare markers (4).
    ''' </summary>
    <TagField("clusters", 104, TagFieldAttribute.FieldType.Block)> Public clusters As List(Of CLUSTERS_BLOCK)
    ''' <summary>
    ''' The attribute number 1 is not this field's width. By the header arithmetic, this field and
    ''' sound_PAS_data share the 40 bytes left over, and DATA_CONTAINER is created with New so it
    ''' starts non-null.
    ''' </summary>
    <TagField("cluster data", 1, TagFieldAttribute.FieldType.Prestructure)> Public cluster_data As New DATA_CONTAINER
    <TagField("cluster portals", 64, TagFieldAttribute.FieldType.Block)> Public cluster_portals As List(Of CLUSTER_PORTALS_BLOCK)
    <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_5() As Byte
    <TagField("breakable surfaces", 48, TagFieldAttribute.FieldType.Block)> Public breakable_surfaces As List(Of BREAKABLE_SURFACES_BLOCK)
    <TagField("fog planes", 32, TagFieldAttribute.FieldType.Block)> Public fog_planes As List(Of FOG_PLANES_BLOCK)
    <TagField("fog regions", 40, TagFieldAttribute.FieldType.Block)> Public fog_regions As List(Of FOG_REGIONS_BLOCK)
    ''' <summary>
    ''' 136 bytes per element: 32-byte name, 16-byte reference, 4 padding, 32-byte function name and
    ''' 52 padding.
    ''' </summary>
    <TagField("fog palette", 136, TagFieldAttribute.FieldType.Block)> Public fog_palette As List(Of FOG_PALETTE_BLOCK)
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_6() As Byte
    ''' <summary>
    ''' 240 bytes per element, built from three 32-byte strings, two 16-byte references, a Float3
    ''' and a Float1, plus padding of 4, 44, 4 and 44.
    ''' </summary>
    <TagField("weather palette", 240, TagFieldAttribute.FieldType.Block)> Public weather_palette As List(Of WEATHER_PALETTE_BLOCK)
    <TagField("weather polyhedra", 32, TagFieldAttribute.FieldType.Block)> Public weather_polyhedra As List(Of WEATHER_POLYHEDRA_BLOCK)
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_7() As Byte
    ''' <summary>
    ''' Both pathfinding lists use 1-byte elements, each holding a single Byte.
    ''' </summary>
    <TagField("pathfinding surfaces", 1, TagFieldAttribute.FieldType.Block)> Public pathfinding_surfaces As List(Of PATHFINDING_SURFACES_BLOCK)
    <TagField("pathfinding edges", 1, TagFieldAttribute.FieldType.Block)> Public pathfinding_edges As List(Of PATHFINDING_EDGES_BLOCK)
    <TagField("background sound palette", 116, TagFieldAttribute.FieldType.Block)> Public background_sound_palette As List(Of BACKGROUND_SOUND_PALETTE_BLOCK)
    <TagField("sound environment palette", 80, TagFieldAttribute.FieldType.Block)> Public sound_environment_palette As List(Of SOUND_ENVIRONMENT_PALETTE_BLOCK)
    ''' <summary>
    ''' Takes its width from the same leftover 40 header bytes as cluster_data, so changing either
    ''' one's size requires the other and the header length to match.
    ''' </summary>
    <TagField("sound PAS data", 1, TagFieldAttribute.FieldType.Prestructure)> Public sound_PAS_data As New DATA_CONTAINER
    <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_8() As Byte
    <TagField("markers", 60, TagFieldAttribute.FieldType.Block)> Public markers As List(Of MARKERS_BLOCK)
    <TagField("detail objects", 64, TagFieldAttribute.FieldType.Block)> Public detail_objects As List(Of DETAIL_OBJECTS_BLOCK)
    <TagField("runtime decals", 16, TagFieldAttribute.FieldType.Block)> Public runtime_decals As List(Of RUNTIME_DECALS_BLOCK)
    ''' <summary>
    ''' Together with the next field this forms 12 contiguous padding bytes; resizing one requires
    ''' the other to compensate to keep the header at 648.
    ''' </summary>
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_9() As Byte
    <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_10() As Byte
    ''' <summary>
    ''' 24 bytes per element: the two 12-byte block references in LEAF_MAP_LEAVES_BLOCK.
    ''' </summary>
    <TagField("leaf map leaves", 24, TagFieldAttribute.FieldType.Block)> Public leaf_map_leaves As List(Of LEAF_MAP_LEAVES_BLOCK)
    <TagField("leaf map portals", 24, TagFieldAttribute.FieldType.Block)> Public leaf_map_portals As List(Of LEAF_MAP_PORTALS_BLOCK)

    Public Class COLLISION_MATERIALS_BLOCK
        <TagField("shader", 16, TagFieldAttribute.FieldType.TagReference)> Public shader As New TAG_REFERENCE
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' LEAVES_BLOCK and SURFACES_BLOCK are declared again inside this class, so within it those
    ''' names bind to the nested 8-byte and 12-byte versions rather than the outer records.
    ''' </summary>
    Public Class COLLISION_BSP_BLOCK
        <TagField("bsp3d nodes", 12, TagFieldAttribute.FieldType.Block)> Public bsp3d_nodes As List(Of BSP3D_NODES_BLOCK)
        <TagField("planes", 16, TagFieldAttribute.FieldType.Block)> Public planes As List(Of PLANES_BLOCK)
        <TagField("leaves", 8, TagFieldAttribute.FieldType.Block)> Public leaves As List(Of LEAVES_BLOCK)
        <TagField("bsp2d references", 8, TagFieldAttribute.FieldType.Block)> Public bsp2d_references As List(Of BSP2D_REFERENCES_BLOCK)
        <TagField("bsp2d nodes", 20, TagFieldAttribute.FieldType.Block)> Public bsp2d_nodes As List(Of BSP2D_NODES_BLOCK)
        <TagField("surfaces", 12, TagFieldAttribute.FieldType.Block)> Public surfaces As List(Of SURFACES_BLOCK)
        <TagField("edges", 24, TagFieldAttribute.FieldType.Block)> Public edges As List(Of EDGES_BLOCK)
        <TagField("vertices", 16, TagFieldAttribute.FieldType.Block)> Public vertices As List(Of VERTICES_BLOCK)

        ''' <summary>
        ''' Three 4-byte Integers give the 12-byte element size declared for bsp3d nodes.
        ''' </summary>
        Public Class BSP3D_NODES_BLOCK
            <TagField("plane", 1, TagFieldAttribute.FieldType.Int1)> Public plane As Integer
            <TagField("back child", 1, TagFieldAttribute.FieldType.Int1)> Public back_child As Integer
            <TagField("front child", 1, TagFieldAttribute.FieldType.Int1)> Public front_child As Integer
        End Class

        ''' <summary>
        ''' One Float4, 16 bytes, matching the planes element size.
        ''' </summary>
        Public Class PLANES_BLOCK
            <TagField("plane", 4, TagFieldAttribute.FieldType.Float4)> Public plane() As Single
        End Class

        Public Class LEAVES_BLOCK
            ''' <summary>
            ''' WordFlags is stored in a Short; with the Short count and the Integer that follows,
            ''' the element totals 8 bytes.
            ''' </summary>
            <TagField("flags*", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
            <TagField("bsp2d reference count", 1, TagFieldAttribute.FieldType.Short1)> Public bsp2d_reference_count As Short
            <TagField("first bsp2d reference", 1, TagFieldAttribute.FieldType.Int1)> Public first_bsp2d_reference As Integer
        End Class

        ''' <summary>
        ''' Two Integers, 8 bytes per element.
        ''' </summary>
        Public Class BSP2D_REFERENCES_BLOCK
            <TagField("plane", 1, TagFieldAttribute.FieldType.Int1)> Public plane As Integer
            <TagField("bsp2d node", 1, TagFieldAttribute.FieldType.Int1)> Public bsp2d_node As Integer
        End Class

        ''' <summary>
        ''' A 12-byte Float3 plus two 4-byte Integers gives the 20-byte element size.
        ''' </summary>
        Public Class BSP2D_NODES_BLOCK
            <TagField("plane", 3, TagFieldAttribute.FieldType.Float3)> Public plane() As Single
            <TagField("left child", 1, TagFieldAttribute.FieldType.Int1)> Public left_child As Integer
            <TagField("right child", 1, TagFieldAttribute.FieldType.Int1)> Public right_child As Integer
        End Class

        ''' <summary>
        ''' 12 bytes per element: two Integers (8), two single-byte CharFlags/Char fields held as
        ''' Byte (2), and a Short (2).
        ''' </summary>
        Public Class SURFACES_BLOCK
            <TagField("plane", 1, TagFieldAttribute.FieldType.Int1)> Public plane As Integer
            <TagField("first edge", 1, TagFieldAttribute.FieldType.Int1)> Public first_edge As Integer
            <TagField("flags*", 1, TagFieldAttribute.FieldType.CharFlags)> Public flags As Byte
            <TagField("breakable surface", 1, TagFieldAttribute.FieldType.Char)> Public breakable_surface As Byte
            <TagField("material", 1, TagFieldAttribute.FieldType.Short1)> Public material As Short
        End Class

        ''' <summary>
        ''' Six Integers, 24 bytes per element.
        ''' </summary>
        Public Class EDGES_BLOCK
            <TagField("start vertex", 1, TagFieldAttribute.FieldType.Int1)> Public start_vertex As Integer
            <TagField("end vertex", 1, TagFieldAttribute.FieldType.Int1)> Public end_vertex As Integer
            <TagField("forward edge", 1, TagFieldAttribute.FieldType.Int1)> Public forward_edge As Integer
            <TagField("reverse edge", 1, TagFieldAttribute.FieldType.Int1)> Public reverse_edge As Integer
            <TagField("left surface", 1, TagFieldAttribute.FieldType.Int1)> Public left_surface As Integer
            <TagField("right surface", 1, TagFieldAttribute.FieldType.Int1)> Public right_surface As Integer
        End Class

        ''' <summary>
        ''' A 12-byte Float3 point plus a 4-byte Integer makes 16 bytes.
        ''' </summary>
        Public Class VERTICES_BLOCK
            <TagField("point", 3, TagFieldAttribute.FieldType.Float3)> Public point() As Single
            <TagField("first edge", 1, TagFieldAttribute.FieldType.Int1)> Public first_edge As Integer
        End Class

    End Class

    ''' <summary>
    ''' Has no named members: each 6-byte element is kept only as raw padding bytes.
    ''' </summary>
    Public Class NODES_BLOCK
        <TagField("", 6, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' 16 bytes per element: 6 and 2 bytes of padding, two Shorts, then an Integer.
    ''' </summary>
    Public Class LEAVES_BLOCK
        <TagField("", 6, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("cluster", 1, TagFieldAttribute.FieldType.Short1)> Public cluster As Short
        <TagField("surface reference count", 1, TagFieldAttribute.FieldType.Short1)> Public surface_reference_count As Short
        <TagField("surface references", 1, TagFieldAttribute.FieldType.Int1)> Public surface_references As Integer
    End Class

    ''' <summary>
    ''' Two Integers, 8 bytes per element.
    ''' </summary>
    Public Class LEAF_SURFACES_BLOCK
        <TagField("surface", 1, TagFieldAttribute.FieldType.Int1)> Public surface As Integer
        <TagField("node", 1, TagFieldAttribute.FieldType.Int1)> Public node As Integer
    End Class

    ''' <summary>
    ''' Three Shorts of vertex indices, 6 bytes per element.
    ''' </summary>
    Public Class SURFACES_BLOCK
        <TagField("vertex a", 1, TagFieldAttribute.FieldType.Short1)> Public vertex_a As Short
        <TagField("vertex b", 1, TagFieldAttribute.FieldType.Short1)> Public vertex_b As Short
        <TagField("vertex c", 1, TagFieldAttribute.FieldType.Short1)> Public vertex_c As Short
    End Class

    Public Class STRUCTURE_LIGHTMAPS_BLOCK
        <TagField("bitmap", 1, TagFieldAttribute.FieldType.Short1)> Public bitmap As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        ''' <summary>
        ''' Each structure material element is 256 bytes; the field sums inside
        ''' STRUCTURE_MATERIALS_BLOCK must land on that figure.
        ''' </summary>
        <TagField("structure materials", 256, TagFieldAttribute.FieldType.Block)> Public structure_materials As List(Of STRUCTURE_MATERIALS_BLOCK)

        Public Class STRUCTURE_MATERIALS_BLOCK
            ''' <summary>
            ''' The shader reference fills the first 16 bytes; shader permutation and flags follow
            ''' as two Shorts.
            ''' </summary>
            <TagField("shader", 16, TagFieldAttribute.FieldType.TagReference)> Public shader As New TAG_REFERENCE
            <TagField("shader permutation", 1, TagFieldAttribute.FieldType.Short1)> Public shader_permutation As Short
            ''' <summary>
            ''' WordFlags is held in a Short, 2 bytes wide.
            ''' </summary>
            <TagField("flags", 1, TagFieldAttribute.FieldType.WordFlags)> Public flags As Short
            <TagField("surfaces", 1, TagFieldAttribute.FieldType.Int1)> Public surfaces As Integer
            <TagField("surface count", 1, TagFieldAttribute.FieldType.Int1)> Public surface_count As Integer
            <TagField("centroid", 3, TagFieldAttribute.FieldType.Float3)> Public centroid() As Single
            <TagField("ambient color", 3, TagFieldAttribute.FieldType.Float3)> Public ambient_color() As Single
            ''' <summary>
            ''' Distant light count is a Short followed by 2 padding bytes, keeping the following
            ''' Float3 colors 4-byte aligned within the 256 bytes.
            ''' </summary>
            <TagField("distant light count", 1, TagFieldAttribute.FieldType.Short1)> Public distant_light_count As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            <TagField("distant light 0 color", 3, TagFieldAttribute.FieldType.Float3)> Public distant_light_0_color() As Single
            <TagField("distant light 0 direction", 3, TagFieldAttribute.FieldType.Float3)> Public distant_light_0_direction() As Single
            <TagField("distant light 1 color", 3, TagFieldAttribute.FieldType.Float3)> Public distant_light_1_color() As Single
            <TagField("distant light 1 direction", 3, TagFieldAttribute.FieldType.Float3)> Public distant_light_1_direction() As Single
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            ''' <summary>
            ''' Reflection tint is the only Float4 color here, 16 bytes.
            ''' </summary>
            <TagField("reflection tint", 4, TagFieldAttribute.FieldType.Float4)> Public reflection_tint() As Single
            <TagField("shadow vector", 3, TagFieldAttribute.FieldType.Float3)> Public shadow_vector() As Single
            <TagField("shadow color", 3, TagFieldAttribute.FieldType.Float3)> Public shadow_color() As Single
            <TagField("plane", 4, TagFieldAttribute.FieldType.Float4)> Public plane() As Single
            <TagField("breakable surface", 1, TagFieldAttribute.FieldType.Short1)> Public breakable_surface As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
            ''' <summary>
            ''' BspVertexDataHeader fields declare a 20-byte width and are created with New, so they
            ''' start non-null.
            ''' </summary>
            <TagField("vertex buffer", 20, TagFieldAttribute.FieldType.BspVertexDataHeader)> Public vertex_buffer As New DATA_CONTAINER
            <TagField("lightmap buffer", 20, TagFieldAttribute.FieldType.BspVertexDataHeader)> Public lightmap_buffer As New DATA_CONTAINER
            ''' <summary>
            ''' Adding up the fields above, lightmap_buffer ends at byte 216 of the 256-byte
            ''' element, so this field and compressed_vertices, both marked 1, together account for
            ''' the last 40 bytes.
            ''' </summary>
            <TagField("uncompressed vertices", 1, TagFieldAttribute.FieldType.BspUncompressedVertexBlock)> Public uncompressed_vertices As New DATA_CONTAINER
            <TagField("compressed vertices", 1, TagFieldAttribute.FieldType.BspCompressedVertexBlock)> Public compressed_vertices As New DATA_CONTAINER
        End Class

    End Class

    ''' <summary>
    ''' Each element is a single 16-byte tag reference.
    ''' </summary>
    Public Class LENS_FLARES_BLOCK
        <TagField("lens flare", 16, TagFieldAttribute.FieldType.TagReference)> Public lens_flare As New TAG_REFERENCE
    End Class

    ''' <summary>
    ''' 16 bytes per element: a 12-byte Float3 position plus four single-byte fields.
    ''' </summary>
    Public Class LENS_FLARE_MARKERS_BLOCK
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)> Public position() As Single
        ''' <summary>
        ''' Each direction component is stored in one unsigned Byte.
        ''' </summary>
        <TagField("direction i-component", 1, TagFieldAttribute.FieldType.Char)> Public direction_i As Byte
        <TagField("direction j-component", 1, TagFieldAttribute.FieldType.Char)> Public direction_j As Byte
        <TagField("direction k-component", 1, TagFieldAttribute.FieldType.Char)> Public direction_k As Byte
        <TagField("lens flare index", 1, TagFieldAttribute.FieldType.Char)> Public lens_flare_index As Byte
    End Class

    Public Class CLUSTERS_BLOCK
        ''' <summary>
        ''' The six Shorts plus 4 and 24 bytes of padding take the first 40 bytes before the first
        ''' block reference.
        ''' </summary>
        <TagField("sky", 1, TagFieldAttribute.FieldType.Short1)> Public sky As Short
        <TagField("fog", 1, TagFieldAttribute.FieldType.Short1)> Public fog As Short
        <TagField("background sound", 1, TagFieldAttribute.FieldType.Short1)> Public background_sound As Short
        <TagField("sound environment", 1, TagFieldAttribute.FieldType.Short1)> Public sound_environment As Short
        <TagField("weather", 1, TagFieldAttribute.FieldType.Short1)> Public weather As Short
        <TagField("transition structure bsp", 1, TagFieldAttribute.FieldType.Short1)> Public transition_structure_bsp As Short
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        ''' <summary>
        ''' 8 bytes per element: two Shorts and an Integer.
        ''' </summary>
        <TagField("predicted resources", 8, TagFieldAttribute.FieldType.Block)> Public predicted_resources As List(Of PREDICTED_RESOURCES_BLOCK)
        ''' <summary>
        ''' 36 bytes per element: three Float2 bounds (24) plus one 12-byte block reference.
        ''' </summary>
        <TagField("subclusters", 36, TagFieldAttribute.FieldType.Block)> Public subclusters As List(Of SUBCLUSTERS_BLOCK)
        <TagField("first lens flare marker index", 1, TagFieldAttribute.FieldType.Short1)> Public first_lens_flare_marker_index As Short
        <TagField("lens flare marker count", 1, TagFieldAttribute.FieldType.Short1)> Public lens_flare_marker_count As Short
        ''' <summary>
        ''' Binds to CLUSTERS_BLOCK.SURFACE_INDICES_BLOCK, a 4-byte Integer element with the same
        ''' layout as the one nested in SUBCLUSTERS_BLOCK.
        ''' </summary>
        <TagField("surface indices", 4, TagFieldAttribute.FieldType.Block)> Public surface_indices As List(Of SURFACE_INDICES_BLOCK)
        <TagField("mirrors", 64, TagFieldAttribute.FieldType.Block)> Public mirrors As List(Of MIRRORS_BLOCK)
        <TagField("portals", 2, TagFieldAttribute.FieldType.Block)> Public portals As List(Of PORTALS_BLOCK)

        Public Class PREDICTED_RESOURCES_BLOCK
            ''' <summary>
            ''' Enum values are stored as a Short; no enumeration names are attached here.
            ''' </summary>
            <TagField("type", 1, TagFieldAttribute.FieldType.Enum)> Public type As Short
            <TagField("resource index", 1, TagFieldAttribute.FieldType.Short1)> Public resource_index As Short
            <TagField("tag index", 1, TagFieldAttribute.FieldType.Int1)> Public tag_index As Integer
        End Class

        Public Class SUBCLUSTERS_BLOCK
            <TagField("world bounds x", 2, TagFieldAttribute.FieldType.Float2)> Public world_bounds_x() As Single
            <TagField("world bounds y", 2, TagFieldAttribute.FieldType.Float2)> Public world_bounds_y() As Single
            <TagField("world bounds z", 2, TagFieldAttribute.FieldType.Float2)> Public world_bounds_z() As Single
            ''' <summary>
            ''' Inside SUBCLUSTERS_BLOCK this name binds to its own nested SURFACE_INDICES_BLOCK,
            ''' not the one in CLUSTERS_BLOCK.
            ''' </summary>
            <TagField("surface indices", 4, TagFieldAttribute.FieldType.Block)> Public surface_indices As List(Of SURFACE_INDICES_BLOCK)

            Public Class SURFACE_INDICES_BLOCK
                <TagField("index", 1, TagFieldAttribute.FieldType.Int1)> Public index As Integer
            End Class

        End Class

        Public Class SURFACE_INDICES_BLOCK
            <TagField("index", 1, TagFieldAttribute.FieldType.Int1)> Public index As Integer
        End Class

        ''' <summary>
        ''' 64 bytes per element: 16-byte plane, 20 padding, 16-byte shader reference, 12-byte
        ''' vertices reference.
        ''' </summary>
        Public Class MIRRORS_BLOCK
            <TagField("plane", 4, TagFieldAttribute.FieldType.Float4)> Public plane() As Single
            <TagField("", 20, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            <TagField("shader", 16, TagFieldAttribute.FieldType.TagReference)> Public shader As New TAG_REFERENCE
            ''' <summary>
            ''' Binds to MIRRORS_BLOCK.VERTICES_BLOCK, whose element is one 12-byte Float3.
            ''' </summary>
            <TagField("vertices", 12, TagFieldAttribute.FieldType.Block)> Public vertices As List(Of VERTICES_BLOCK)

            Public Class VERTICES_BLOCK
                <TagField("point", 3, TagFieldAttribute.FieldType.Float3)> Public point() As Single
            End Class

        End Class

        ''' <summary>
        ''' Each portal entry is a single Short, giving the 2-byte element size.
        ''' </summary>
        Public Class PORTALS_BLOCK
            <TagField("portal", 1, TagFieldAttribute.FieldType.Short1)> Public portal As Short
        End Class

    End Class

    ''' <summary>
    ''' 64 bytes per element: two Shorts (4), Integer (4), Float3 (12), Float1 (4), DWordFlags (4),
    ''' 24 padding and a 12-byte block reference.
    ''' </summary>
    Public Class CLUSTER_PORTALS_BLOCK
        <TagField("front cluster", 1, TagFieldAttribute.FieldType.Short1)> Public front_cluster As Short
        <TagField("back cluster", 1, TagFieldAttribute.FieldType.Short1)> Public back_cluster As Short
        <TagField("plane index", 1, TagFieldAttribute.FieldType.Int1)> Public plane_index As Integer
        <TagField("centroid", 3, TagFieldAttribute.FieldType.Float3)> Public centroid() As Single
        <TagField("bounding radius", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_radius As Single
        ''' <summary>
        ''' DWordFlags is held in a 4-byte Integer.
        ''' </summary>
        <TagField("flags*", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("", 24, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("vertices", 12, TagFieldAttribute.FieldType.Block)> Public vertices As List(Of VERTICES_BLOCK)

        Public Class VERTICES_BLOCK
            <TagField("point", 3, TagFieldAttribute.FieldType.Float3)> Public point() As Single
        End Class

    End Class

    ''' <summary>
    ''' 48 bytes per element: Float3 (12), Float1 (4), Integer (4) and 28 bytes of padding.
    ''' </summary>
    Public Class BREAKABLE_SURFACES_BLOCK
        <TagField("centroid", 3, TagFieldAttribute.FieldType.Float3)> Public centroid() As Single
        <TagField("radius", 1, TagFieldAttribute.FieldType.Float1)> Public radius As Single
        <TagField("collision surface index", 1, TagFieldAttribute.FieldType.Int1)> Public collision_surface_index As Integer
        <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' 32 bytes per element: Short plus 2 padding, a 16-byte plane and a 12-byte vertices
    ''' reference.
    ''' </summary>
    Public Class FOG_PLANES_BLOCK
        <TagField("front region", 1, TagFieldAttribute.FieldType.Short1)> Public front_region As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("plane", 4, TagFieldAttribute.FieldType.Float4)> Public plane() As Single
        <TagField("vertices", 12, TagFieldAttribute.FieldType.Block)> Public vertices As List(Of VERTICES_BLOCK)

        Public Class VERTICES_BLOCK
            <TagField("point", 3, TagFieldAttribute.FieldType.Float3)> Public point() As Single
        End Class

    End Class

    ''' <summary>
    ''' 36 padding bytes precede the two Shorts, giving 40 bytes per element.
    ''' </summary>
    Public Class FOG_REGIONS_BLOCK
        <TagField("", 36, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("fog palette", 1, TagFieldAttribute.FieldType.Short1)> Public fog_palette As Short
        <TagField("weather palette", 1, TagFieldAttribute.FieldType.Short1)> Public weather_palette As Short
    End Class

    Public Class FOG_PALETTE_BLOCK
        ''' <summary>
        ''' String fields have their 32-byte width only in the attribute, since a .NET String has no
        ''' fixed length; text longer than that does not fit the layout.
        ''' </summary>
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("fog", 16, TagFieldAttribute.FieldType.TagReference)> Public fog As New TAG_REFERENCE
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("fog scale function", 32, TagFieldAttribute.FieldType.String)> Public fog_scale_function As String
        <TagField("", 52, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    End Class

    ''' <summary>
    ''' Three 32-byte strings, two tag references, wind vector and magnitude, plus padding, make up
    ''' the 240-byte element.
    ''' </summary>
    Public Class WEATHER_PALETTE_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("particle system", 16, TagFieldAttribute.FieldType.TagReference)> Public particle_system As New TAG_REFERENCE
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("particle system scale function", 32, TagFieldAttribute.FieldType.String)> Public particle_system_scale_function As String
        <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        <TagField("wind", 16, TagFieldAttribute.FieldType.TagReference)> Public wind As New TAG_REFERENCE
        <TagField("wind direction", 3, TagFieldAttribute.FieldType.Float3)> Public wind_direction() As Single
        <TagField("wind magnitude", 1, TagFieldAttribute.FieldType.Float1)> Public wind_magnitude As Single
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
        <TagField("wind scale function", 32, TagFieldAttribute.FieldType.String)> Public wind_scale_function As String
        <TagField("", 44, TagFieldAttribute.FieldType.Padding)> Public padding_3() As Byte
    End Class

    ''' <summary>
    ''' 32 bytes per element: Float3 center (12), Float1 radius (4), 4 padding and a 12-byte planes
    ''' reference.
    ''' </summary>
    Public Class WEATHER_POLYHEDRA_BLOCK
        <TagField("bounding sphere center", 3, TagFieldAttribute.FieldType.Float3)> Public bounding_sphere_center() As Single
        <TagField("bounding sphere radius", 1, TagFieldAttribute.FieldType.Float1)> Public bounding_sphere_radius As Single
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("planes", 16, TagFieldAttribute.FieldType.Block)> Public planes As List(Of PLANES_BLOCK)

        Public Class PLANES_BLOCK
            <TagField("plane", 4, TagFieldAttribute.FieldType.Float4)> Public plane() As Single
        End Class

    End Class

    Public Class PATHFINDING_SURFACES_BLOCK
        <TagField("data", 1, TagFieldAttribute.FieldType.Char)> Public data As Byte
    End Class

    Public Class PATHFINDING_EDGES_BLOCK
        <TagField("midpoint", 1, TagFieldAttribute.FieldType.Char)> Public midpoint As Byte
    End Class

    ''' <summary>
    ''' 116 bytes per element: 32-byte name, 16-byte reference, 4 padding, 32-byte function name and
    ''' 32 padding.
    ''' </summary>
    Public Class BACKGROUND_SOUND_PALETTE_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("background sound", 16, TagFieldAttribute.FieldType.TagReference)> Public background_sound As New TAG_REFERENCE
        <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("scale function", 32, TagFieldAttribute.FieldType.String)> Public scale_function As String
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    End Class

    ''' <summary>
    ''' 80 bytes per element: 32-byte name, 16-byte reference and 32 padding.
    ''' </summary>
    Public Class SOUND_ENVIRONMENT_PALETTE_BLOCK
        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("sound environment", 16, TagFieldAttribute.FieldType.TagReference)> Public sound_environment As New TAG_REFERENCE
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    ''' <summary>
    ''' 60 bytes per element: 32-byte name, Float4 rotation (16) and Float3 position (12).
    ''' </summary>
    Public Class MARKERS_BLOCK
        <TagField("name", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("rotation", 4, TagFieldAttribute.FieldType.Float4)> Public rotation() As Single
        <TagField("position", 3, TagFieldAttribute.FieldType.Float3)> Public position() As Single
    End Class

    ''' <summary>
    ''' 64 bytes per element: four 12-byte block references (48) plus 16 bytes of padding.
    ''' </summary>
    Public Class DETAIL_OBJECTS_BLOCK
        <TagField("cells", 32, TagFieldAttribute.FieldType.Block)> Public cells As List(Of CELLS_BLOCK)
        <TagField("instances", 6, TagFieldAttribute.FieldType.Block)> Public instances As List(Of INSTANCES_BLOCK)
        <TagField("counts", 2, TagFieldAttribute.FieldType.Block)> Public counts As List(Of COUNTS_BLOCK)
        <TagField("z reference vectors", 16, TagFieldAttribute.FieldType.Block)> Public z_reference_vectors As List(Of Z_REFERENCE_VECTORS_BLOCK)
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte

        ''' <summary>
        ''' 32 bytes per element: four Shorts (8), three Integers (12) and 12 padding.
        ''' </summary>
        Public Class CELLS_BLOCK
            <TagField("*", 1, TagFieldAttribute.FieldType.Short1)> Public unknown As Short
            <TagField("*", 1, TagFieldAttribute.FieldType.Short1)> Public unknown_1 As Short
            <TagField("*", 1, TagFieldAttribute.FieldType.Short1)> Public unknown_2 As Short
            <TagField("*", 1, TagFieldAttribute.FieldType.Short1)> Public unknown_3 As Short
            <TagField("*", 1, TagFieldAttribute.FieldType.Int1)> Public unknown_4 As Integer
            <TagField("*", 1, TagFieldAttribute.FieldType.Int1)> Public unknown_5 As Integer
            <TagField("*", 1, TagFieldAttribute.FieldType.Int1)> Public unknown_6 As Integer
            <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        End Class

        ''' <summary>
        ''' Four single-byte fields and a Short, 6 bytes per element.
        ''' </summary>
        Public Class INSTANCES_BLOCK
            <TagField("*", 1, TagFieldAttribute.FieldType.Char)> Public unknown As Byte
            <TagField("*", 1, TagFieldAttribute.FieldType.Char)> Public unknown_1 As Byte
            <TagField("*", 1, TagFieldAttribute.FieldType.Char)> Public unknown_2 As Byte
            <TagField("*", 1, TagFieldAttribute.FieldType.Char)> Public unknown_3 As Byte
            <TagField("*", 1, TagFieldAttribute.FieldType.Short1)> Public unknown_4 As Short
        End Class

        Public Class COUNTS_BLOCK
            <TagField("*", 1, TagFieldAttribute.FieldType.Short1)> Public unknown As Short
        End Class

        ''' <summary>
        ''' Four Singles, 16 bytes per element.
        ''' </summary>
        Public Class Z_REFERENCE_VECTORS_BLOCK
            <TagField("*", 1, TagFieldAttribute.FieldType.Float1)> Public unknown As Single
            <TagField("*", 1, TagFieldAttribute.FieldType.Float1)> Public unknown_1 As Single
            <TagField("*", 1, TagFieldAttribute.FieldType.Float1)> Public unknown_2 As Single
            <TagField("*", 1, TagFieldAttribute.FieldType.Float1)> Public unknown_3 As Single
        End Class

    End Class

    ''' <summary>
    ''' Each 16-byte element is kept only as raw padding.
    ''' </summary>
    Public Class RUNTIME_DECALS_BLOCK
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    End Class

    Public Class LEAF_MAP_LEAVES_BLOCK
        <TagField("faces", 16, TagFieldAttribute.FieldType.Block)> Public faces As List(Of FACES_BLOCK)
        <TagField("portal indices", 4, TagFieldAttribute.FieldType.Block)> Public portal_indices As List(Of PORTAL_INDICES_BLOCK)

        ''' <summary>
        ''' 16 bytes per element: a 4-byte Integer plus a 12-byte vertices reference.
        ''' </summary>
        Public Class FACES_BLOCK
            <TagField("node index", 1, TagFieldAttribute.FieldType.Int1)> Public node_index As Integer
            <TagField("vertices", 8, TagFieldAttribute.FieldType.Block)> Public vertices As List(Of VERTICES_BLOCK)

            Public Class VERTICES_BLOCK
                ''' <summary>
                ''' Float2 vertices hold two Singles, matching the 8-byte element size declared for
                ''' this list.
                ''' </summary>
                <TagField("vertex", 2, TagFieldAttribute.FieldType.Float2)> Public vertex() As Single
            End Class

        End Class

        Public Class PORTAL_INDICES_BLOCK
            <TagField("portal index", 1, TagFieldAttribute.FieldType.Int1)> Public portal_index As Integer
        End Class

    End Class

    ''' <summary>
    ''' 24 bytes per element: three Integers (12) plus a 12-byte vertices reference.
    ''' </summary>
    Public Class LEAF_MAP_PORTALS_BLOCK
        <TagField("plane index", 1, TagFieldAttribute.FieldType.Int1)> Public plane_index As Integer
        <TagField("back leaf index", 1, TagFieldAttribute.FieldType.Int1)> Public back_leaf_index As Integer
        <TagField("front leaf index", 1, TagFieldAttribute.FieldType.Int1)> Public front_leaf_index As Integer
        <TagField("vertices", 12, TagFieldAttribute.FieldType.Block)> Public vertices As List(Of VERTICES_BLOCK)

        Public Class VERTICES_BLOCK
            ''' <summary>
            ''' One 12-byte Float3 per element, matching the declared vertices size.
            ''' </summary>
            <TagField("point", 3, TagFieldAttribute.FieldType.Float3)> Public point() As Single
        End Class

    End Class

End Class
