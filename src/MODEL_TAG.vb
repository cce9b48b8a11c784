' Describes a model tag: level-of-detail pixel cutoffs and node counts, then five lists for
' markers, nodes, regions, geometries and shaders, several of which nest further lists. Geometry
' parts keep vertices in uncompressed or compressed form, plus triangles that name vertices by
' index. By their labels, parts also pick a shader by index. Nodes, markers and permutations refer
' to one another through Short or Byte indices rather than object references, so list order
' carries meaning, and reordering one list changes what the indices stored in another point at.
Imports Arsenic.TagFieldAttribute

''' <summary>
''' &amp;HE8 is 232 bytes. The non-block fields add to 4+4+20+10+2+8+8+116 = 172, which leaves 12
''' for each of the five Block fields. Version here is 4, where the tags above use 1.
''' </summary>
<Tag("model", "mode", "????", "????", 4, &HE8)> Public Class MODEL_TAG : Inherits HaloTag
    Public Const Extension As String = "model"
    Public Const FourCC As String = "mode"
    Public Const ParentFourCC As String = "????"
    Public Const GrandParentFourCC As String = "????"
    Public Const Version As Short = 4
    Public Const HeaderLength As Integer = &HE8

    <TagField("flags*", 1, FieldType.DWordFlags)> Public flags As Integer
    <TagField("node list checksum", 1, FieldType.Int1)> Public node_list_checksum As Integer
    ''' <summary>
    ''' The labels tell these fields apart. super is the super-high cutoff and super_1 the super-low
    ''' cutoff. super_2 and super_3 are the super-high and super-low node counts.
    ''' </summary>
    <TagField("super-high detail cutoff:pixels", 1, FieldType.Float1)> Public super As Single
    <TagField("high detail cutoff:pixels", 1, FieldType.Float1)> Public high_detail_cutoff As Single
    <TagField("medium detail cutoff:pixels", 1, FieldType.Float1)> Public medium_detail_cutoff As Single
    <TagField("low detail cutoff:pixels", 1, FieldType.Float1)> Public low_detail_cutoff As Single
    <TagField("super-low cutoff:pixels", 1, FieldType.Float1)> Public super_1 As Single
    <TagField("super-high detail node count", 1, FieldType.Short1)> Public super_2 As Short
    <TagField("high detail node count", 1, FieldType.Short1)> Public high_detail_node_count As Short
    <TagField("medium detail node count", 1, FieldType.Short1)> Public medium_detail_node_count As Short
    <TagField("low detail node count", 1, FieldType.Short1)> Public low_detail_node_count As Short
    <TagField("super-low detail node count", 1, FieldType.Short1)> Public super_3 As Short
    <TagField("", 2, FieldType.Padding)> Public padding() As Byte
    <TagField("", 8, FieldType.Padding)> Public padding_1() As Byte
    ''' <summary>
    ''' By their labels, base_map_u and base_map_v are the u and v scales of the base map.
    ''' </summary>
    <TagField("base map u-scale", 1, FieldType.Float1)> Public base_map_u As Single
    <TagField("base map v-scale", 1, FieldType.Float1)> Public base_map_v As Single
    <TagField("", 116, FieldType.Padding)> Public padding_2() As Byte
    ''' <summary>
    ''' Each marker is 32+2+2+16 bytes plus 12 for the nested instances Block, 64 in all. Each
    ''' instance is 1+1+1+1+12+16 = 32.
    ''' </summary>
    <TagField("markers", 64, FieldType.Block)> Public markers As List(Of MARKERS_BLOCK)
    <TagField("nodes", 156, FieldType.Block)> Public nodes As List(Of NODES_BLOCK)
    <TagField("regions", 76, FieldType.Block)> Public regions As List(Of REGIONS_BLOCK)
    <TagField("geometries", 48, FieldType.Block)> Public geometries As List(Of GEOMETRIES_BLOCK)
    <TagField("shaders", 32, FieldType.Block)> Public shaders As List(Of SHADERS_BLOCK)

    Public Class MARKERS_BLOCK
        <TagField("name^", 32, FieldType.String)> Public name As String
        <TagField("magic identifier", 1, FieldType.Short1)> Public magic_identifier As Short
        <TagField("", 2, FieldType.Padding)> Public padding() As Byte
        <TagField("", 16, FieldType.Padding)> Public padding_1() As Byte
        <TagField("instances", 32, FieldType.Block)> Public instances As List(Of INSTANCES_BLOCK)

        Public Class INSTANCES_BLOCK
            ''' <summary>
            ''' A Char field is one byte held in a Byte, so these indices range from 0 to 255.
            ''' </summary>
            <TagField("region index", 1, FieldType.Char)> Public region_index As Byte
            <TagField("permutation index", 1, FieldType.Char)> Public permutation_index As Byte
            <TagField("node index", 1, FieldType.Char)> Public node_index As Byte
            <TagField("", 1, FieldType.Padding)> Public padding() As Byte
            <TagField("translation", 3, FieldType.Float3)> Public translation() As Single
            <TagField("rotation", 4, FieldType.Float4)> Public rotation() As Single
        End Class
    End Class

    ''' <summary>
    ''' Each node is 32+2+2+2+2+12+16+4+32+52 = 156 bytes. By their labels, the sibling, child and
    ''' parent indices link nodes into a tree inside this list.
    ''' </summary>
    Public Class NODES_BLOCK
        <TagField("name^", 32, FieldType.String)> Public name As String
        <TagField("next sibling node index", 1, FieldType.Short1)> Public next_sibling_node_index As Short
        <TagField("first child node index", 1, FieldType.Short1)> Public first_child_node_index As Short
        <TagField("parent node index", 1, FieldType.Short1)> Public parent_node_index As Short
        <TagField("", 2, FieldType.Padding)> Public padding() As Byte
        <TagField("default translation", 3, FieldType.Float3)> Public default_translation() As Single
        <TagField("default rotation", 4, FieldType.Float4)> Public default_rotation() As Single
        <TagField("node distance from parent", 1, FieldType.Float1)> Public node_distance_from_parent As Single
        <TagField("", 32, FieldType.Padding)> Public padding_1() As Byte
        <TagField("", 52, FieldType.Padding)> Public padding_2() As Byte
    End Class

    Public Class REGIONS_BLOCK
        <TagField("name^", 32, FieldType.String)> Public name As String
        <TagField("", 32, FieldType.Padding)> Public padding() As Byte
        ''' <summary>
        ''' A region is 32+32+12 = 76 bytes. Each permutation is 32+4+28+10+2+12 = 88, and each
        ''' permutation marker is 32+2+2+16+16+12 = 80.
        ''' </summary>
        <TagField("permutations", 88, FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)

        Public Class PERMUTATIONS_BLOCK
            <TagField("name^", 32, FieldType.String)> Public name As String
            <TagField("flags*", 1, FieldType.DWordFlags)> Public flags As Integer
            <TagField("", 28, FieldType.Padding)> Public padding() As Byte
            ''' <summary>
            ''' By their labels, these five Shorts give one value per detail level, from super low
            ''' to super high, 10 bytes in total.
            ''' </summary>
            <TagField("super low", 1, FieldType.Short1)> Public super_low As Short
            <TagField("low", 1, FieldType.Short1)> Public low As Short
            <TagField("medium", 1, FieldType.Short1)> Public medium As Short
            <TagField("high", 1, FieldType.Short1)> Public high As Short
            <TagField("super high", 1, FieldType.Short1)> Public super_high As Short
            <TagField("", 2, FieldType.Padding)> Public padding_1() As Byte
            <TagField("markers", 80, FieldType.Block)> Public markers As List(Of MARKERS_BLOCK)

            Public Class MARKERS_BLOCK
                <TagField("name^", 32, FieldType.String)> Public name As String
                <TagField("node index", 1, FieldType.Short1)> Public node_index As Short
                <TagField("", 2, FieldType.Padding)> Public padding() As Byte
                ''' <summary>
                ''' Here rotation (16 bytes) comes before translation (12 bytes), the reverse of
                ''' INSTANCES_BLOCK. Swapping them to match would shift both values.
                ''' </summary>
                <TagField("rotation", 4, FieldType.Float4)> Public rotation() As Single
                <TagField("translation", 3, FieldType.Float3)> Public translation() As Single
                <TagField("", 16, FieldType.Padding)> Public padding_1() As Byte
            End Class
        End Class
    End Class

    Public Class GEOMETRIES_BLOCK
        <TagField("flags*", 1, FieldType.DWordFlags)> Public flags As Integer
        <TagField("", 32, FieldType.Padding)> Public padding() As Byte
        ''' <summary>
        ''' A geometry is 4+32+12 = 48 bytes, 12 of them for the parts Block field.
        ''' </summary>
        <TagField("parts", 104, FieldType.Block)> Public parts As List(Of PARTS_BLOCK)

        Public Class PARTS_BLOCK
            <TagField("flags*", 1, FieldType.DWordFlags)> Public flags As Integer
            <TagField("shader index", 1, FieldType.Short1)> Public shader_index As Short
            ''' <summary>
            ''' These two Char indices are one byte each, and together they fill the 2 bytes a Short
            ''' would take.
            ''' </summary>
            <TagField("prev filthy part index", 1, FieldType.Char)> Public prev_filthy_part_index As Byte
            <TagField("next filthy part index", 1, FieldType.Char)> Public next_filthy_part_index As Byte
            <TagField("centroid primary node", 1, FieldType.Short1)> Public centroid_primary_node As Short
            <TagField("centroid secondary node", 1, FieldType.Short1)> Public centroid_secondary_node As Short
            <TagField("centroid primary weight", 1, FieldType.Float1)> Public centroid_primary_weight As Single
            <TagField("centroid secondary weight", 1, FieldType.Float1)> Public centroid_secondary_weight As Single
            <TagField("centroid", 3, FieldType.Float3)> Public centroid() As Single
            ''' <summary>
            ''' An uncompressed vertex is four Float3 values (48), a Float2 (8), two Shorts (4) and
            ''' two Singles (8), 68 bytes in all. A compressed vertex is 12+4+4+4+2+2+1+1+2 = 32.
            ''' </summary>
            <TagField("uncompressed vertices", 68, FieldType.Block)> Public uncompressed_vertices As List(Of UNCOMPRESSED_VERTICES_BLOCK)
            <TagField("compressed vertices", 32, FieldType.Block)> Public compressed_vertices As List(Of COMPRESSED_VERTICES_BLOCK)
            ''' <summary>
            ''' A triangle is three Short vertex indices, 6 bytes. As Shorts, they reach vertex
            ''' positions up to 32767 at most.
            ''' </summary>
            <TagField("triangles", 6, FieldType.Block)> Public triangles As List(Of TRIANGLES_BLOCK)
            <TagField("", 4, FieldType.Padding)> Public padding() As Byte
            <TagField("", 4, FieldType.ModelIndexBlock)> Public unknown() As Integer
            <TagField("", 4, FieldType.ModelVertexBlock)> Public unknown_1() As Integer

            Public Class UNCOMPRESSED_VERTICES_BLOCK
                <TagField("position", 3, FieldType.Float3)> Public position() As Single
                <TagField("normal", 3, FieldType.Float3)> Public normal() As Single
                <TagField("binormal", 3, FieldType.Float3)> Public binormal() As Single
                <TagField("tangent", 3, FieldType.Float3)> Public tangent() As Single
                <TagField("texture coords", 2, FieldType.Float2)> Public texture_coords() As Single
                <TagField("node0 index", 1, FieldType.Short1)> Public node0_index As Short
                <TagField("node1 index", 1, FieldType.Short1)> Public node1_index As Short
                <TagField("node0 weight", 1, FieldType.Float1)> Public node0_weight As Single
                <TagField("node1 weight", 1, FieldType.Float1)> Public node1_weight As Single
            End Class

            Public Class COMPRESSED_VERTICES_BLOCK
                <TagField("position", 3, FieldType.Float3)> Public position() As Single
                ''' <summary>
                ''' The label describes 11, 11 and 10 bit parts, which together fill the 32 bits of
                ''' this Integer. This class does no unpacking.
                ''' </summary>
                <TagField("normal[11.11.10-bit]", 1, FieldType.Int1)> Public normal As Integer
                <TagField("binormal[11.11.10-bit]", 1, FieldType.Int1)> Public binormal As Integer
                <TagField("tangent[11.11.10-bit]", 1, FieldType.Int1)> Public tangent As Integer
                <TagField("texture coordinate u[16-bit]", 1, FieldType.Short1)> Public texture_coordinate_u As Short
                <TagField("texture coordinate v[16-bit]", 1, FieldType.Short1)> Public texture_coordinate_v As Short
                <TagField("node0 index(x3)", 1, FieldType.Char)> Public node0_index As Byte
                <TagField("node1 index(x3)", 1, FieldType.Char)> Public node1_index As Byte
                ''' <summary>
                ''' Unlike the uncompressed form, this record has one weight, stored as a 16-bit
                ''' Short rather than a Single.
                ''' </summary>
                <TagField("node0 weight[16-bit]", 1, FieldType.Short1)> Public node0_weight As Short
            End Class

            Public Class TRIANGLES_BLOCK
                <TagField("vertex0 index", 1, FieldType.Short1)> Public vertex0_index As Short
                <TagField("vertex1 index", 1, FieldType.Short1)> Public vertex1_index As Short
                <TagField("vertex2 index", 1, FieldType.Short1)> Public vertex2_index As Short
            End Class
        End Class
    End Class

    Public Class SHADERS_BLOCK
        ''' <summary>
        ''' Each shader entry is 16+2+2+12 = 32 bytes.
        ''' </summary>
        <TagField("shader^", 16, FieldType.TagReference)> Public shader As New TAG_REFERENCE
        <TagField("permutation", 1, FieldType.Short1)> Public permutation As Short
        <TagField("", 2, FieldType.Padding)> Public padding() As Byte
        <TagField("", 12, FieldType.Padding)> Public padding_1() As Byte
    End Class
End Class
