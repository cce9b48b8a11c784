''' <summary>
''' Describes the byte layout of a model tag as attributed public fields. Each TagField attribute
''' gives a field's label, its element count or byte length, and its storage type. Block fields hold
''' lists of the nested classes below, and each nested class describes its own record the same way.
''' The Tag attribute and the constants repeat the same extension, four-character codes, version 5
''' and 232-byte header length. Each block's stated size equals the sum of its fields when every
''' nested block field counts as 12 bytes, so changing any field's width means updating every
''' enclosing size.
''' </summary>
<Tag("gbxmodel", "mod2", "????", "????", 5S, 232)> _
Public Class GBXMODEL_TAG
    Inherits HaloTag
    ''' <summary>
    ''' These constants repeat the Tag attribute's arguments, so a change to one must be made to the
    ''' other or the two will disagree.
    ''' </summary>
    Public Const Extension As String = "gbxmodel", FourCC As String = "mod2", ParentFourCC As String = "????", GrandParentFourCC As String = "????"
    ''' <summary>
    ''' 232 is the header's byte total: 4 flags + 4 checksum + 20 for five cutoffs + 10 for five
    ''' node counts + 2 + 8 padding + 8 for the two scales + 116 padding + 60 for five block fields
    ''' at 12 bytes each.
    ''' </summary>
    Public Const Version As Short = 5, HeaderLength As Integer = 232

    <TagField("flags*", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
    <TagField("node list checksum", 1, TagFieldAttribute.FieldType.Int1)> Public node_list_checksum As Integer
    ''' <summary>
    ''' The five cutoffs run from super-high down to super-low, in the same order as the five node
    ''' counts below.
    ''' </summary>
    <TagField("super-high detail cutoff:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public super As Single
    <TagField("high detail cutoff:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public high_detail_cutoff As Single
    <TagField("medium detail cutoff:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public medium_detail_cutoff As Single
    <TagField("low detail cutoff:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public low_detail_cutoff As Single
    <TagField("super-low cutoff:pixels", 1, TagFieldAttribute.FieldType.Float1)> Public super_1 As Single
    <TagField("super-high detail node count", 1, TagFieldAttribute.FieldType.Short1)> Public super_2 As Short
    <TagField("high detail node count", 1, TagFieldAttribute.FieldType.Short1)> Public high_detail_node_count As Short
    <TagField("medium detail node count", 1, TagFieldAttribute.FieldType.Short1)> Public medium_detail_node_count As Short
    <TagField("low detail node count", 1, TagFieldAttribute.FieldType.Short1)> Public low_detail_node_count As Short
    <TagField("super-low detail node count", 1, TagFieldAttribute.FieldType.Short1)> Public super_3 As Short
    ''' <summary>
    ''' These 2 bytes take the offset from 38, after the five Shorts, to 40.
    ''' </summary>
    <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
    <TagField("", 8, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    <TagField("base map u-scale", 1, TagFieldAttribute.FieldType.Float1)> Public base_map_u As Single
    <TagField("base map v-scale", 1, TagFieldAttribute.FieldType.Float1)> Public base_map_v As Single
    ''' <summary>
    ''' At 116 bytes this is most of the header, and any change to its length changes HeaderLength.
    ''' </summary>
    <TagField("", 116, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    ''' <summary>
    ''' For Block fields the number is the size of one element record, not a count. For example, 64
    ''' = 32 name + 2 identifier + 2 + 16 padding + 12 for the instances block field.
    ''' </summary>
    <TagField("markers", 64, TagFieldAttribute.FieldType.Block)> Public markers As List(Of MARKERS_BLOCK)
    <TagField("nodes", 156, TagFieldAttribute.FieldType.Block)> Public nodes As List(Of NODES_BLOCK)
    <TagField("regions", 76, TagFieldAttribute.FieldType.Block)> Public regions As List(Of REGIONS_BLOCK)
    <TagField("geometries", 48, TagFieldAttribute.FieldType.Block)> Public geometries As List(Of GEOMETRIES_BLOCK)
    <TagField("shaders", 32, TagFieldAttribute.FieldType.Block)> Public shaders As List(Of SHADERS_BLOCK)

#Region "Invidivual Blocks"
    Public Class MARKERS_BLOCK

        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("magic identifier", 1, TagFieldAttribute.FieldType.Short1)> Public magic_identifier As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        ''' <summary>
        ''' Each instance record takes 32 bytes: three index bytes, 1 padding byte, 12 for the
        ''' translation and 16 for the rotation.
        ''' </summary>
        <TagField("instances", 32, TagFieldAttribute.FieldType.Block)> Public instances As List(Of INSTANCES_BLOCK)

#Region "Invidivual Blocks"
        Public Class INSTANCES_BLOCK
            ''' <summary>
            ''' The three index fields are stored as single bytes, so they can only hold 0 to 255.
            ''' </summary>
            <TagField("region index", 1, TagFieldAttribute.FieldType.Char)> Public region_index As Byte
            <TagField("permutation index", 1, TagFieldAttribute.FieldType.Char)> Public permutation_index As Byte
            <TagField("node index", 1, TagFieldAttribute.FieldType.Char)> Public node_index As Byte
            <TagField("", 1, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            ''' <summary>
            ''' Translation comes before rotation here, the opposite of the permutation marker
            ''' record.
            ''' </summary>
            <TagField("translation", 3, TagFieldAttribute.FieldType.Float3)> Public translation() As Single
            <TagField("rotation", 4, TagFieldAttribute.FieldType.Float4)> Public rotation() As Single

        End Class
#End Region
    End Class

    ''' <summary>
    ''' A node record takes 156 bytes: 32 name, three 2-byte indices, 2 padding, 12 translation, 16
    ''' rotation, 4 distance, then 32 + 52 padding.
    ''' </summary>
    Public Class NODES_BLOCK

        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        ''' <summary>
        ''' The sibling, child and parent links are signed 16-bit Shorts, so they cannot exceed
        ''' 32767.
        ''' </summary>
        <TagField("next sibling node index", 1, TagFieldAttribute.FieldType.Short1)> Public next_sibling_node_index As Short
        <TagField("first child node index", 1, TagFieldAttribute.FieldType.Short1)> Public first_child_node_index As Short
        <TagField("parent node index", 1, TagFieldAttribute.FieldType.Short1)> Public parent_node_index As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("default translation", 3, TagFieldAttribute.FieldType.Float3)> Public default_translation() As Single
        <TagField("default rotation", 4, TagFieldAttribute.FieldType.Float4)> Public default_rotation() As Single
        <TagField("node distance from parent", 1, TagFieldAttribute.FieldType.Float1)> Public node_distance_from_parent As Single
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
        ''' <summary>
        ''' Both padding runs count toward the 156-byte record, so removing either one means
        ''' changing that size.
        ''' </summary>
        <TagField("", 52, TagFieldAttribute.FieldType.Padding)> Public padding_2() As Byte
    End Class

    ''' <summary>
    ''' A region record takes 76 bytes: 32 name + 32 padding + 12 for the permutations block field.
    ''' </summary>
    Public Class REGIONS_BLOCK

        <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("permutations", 88, TagFieldAttribute.FieldType.Block)> Public permutations As List(Of PERMUTATIONS_BLOCK)

#Region "Invidivual Blocks"
        ''' <summary>
        ''' A permutation record takes 88 bytes: 32 name, 4 flags, 28 padding, five 2-byte levels, 2
        ''' padding and 12 for the markers block field.
        ''' </summary>
        Public Class PERMUTATIONS_BLOCK

            <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
            <TagField("flags*", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
            <TagField("", 28, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            ''' <summary>
            ''' These five levels run from super low up to super high, the reverse of the header's
            ''' cutoff and node count order.
            ''' </summary>
            <TagField("super low", 1, TagFieldAttribute.FieldType.Short1)> Public super_low As Short
            <TagField("low", 1, TagFieldAttribute.FieldType.Short1)> Public low As Short
            <TagField("medium", 1, TagFieldAttribute.FieldType.Short1)> Public medium As Short
            <TagField("high", 1, TagFieldAttribute.FieldType.Short1)> Public high As Short
            <TagField("super high", 1, TagFieldAttribute.FieldType.Short1)> Public super_high As Short
            <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            <TagField("markers", 80, TagFieldAttribute.FieldType.Block)> Public markers As List(Of MARKERS_BLOCK)

#Region "Invidivual Blocks"
            ''' <summary>
            ''' This is a separate type from the outer MARKERS_BLOCK. Inside PERMUTATIONS_BLOCK the
            ''' name refers to this one, whose record takes 80 bytes: 32 + 2 + 2 + 16 + 12 + 16.
            ''' </summary>
            Public Class MARKERS_BLOCK

                <TagField("name^", 32, TagFieldAttribute.FieldType.String)> Public name As String
                <TagField("node index", 1, TagFieldAttribute.FieldType.Short1)> Public node_index As Short
                <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
                ''' <summary>
                ''' Rotation comes before translation here, unlike the instance record, so copying
                ''' values between the two kinds of marker must not follow field order.
                ''' </summary>
                <TagField("rotation", 4, TagFieldAttribute.FieldType.Float4)> Public rotation() As Single
                <TagField("translation", 3, TagFieldAttribute.FieldType.Float3)> Public translation() As Single
                <TagField("", 16, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
            End Class
#End Region
        End Class
#End Region
    End Class

    ''' <summary>
    ''' A geometry record takes 48 bytes: 4 flags + 32 padding + 12 for the parts block field.
    ''' </summary>
    Public Class GEOMETRIES_BLOCK
        <TagField("flags*", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
        <TagField("", 32, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("parts", 132, TagFieldAttribute.FieldType.Block)> Public parts As List(Of PARTS_BLOCK)

        #Region "Invidivual Blocks"
        ''' <summary>
        ''' A part record takes 132 bytes: 32 for the scalars and centroid, 36 for the three block
        ''' fields, 4 padding, 16 + 16 for the two four-Integer fields and 28 for shorten_me.
        ''' </summary>
        Public Class PARTS_BLOCK
            <TagField("flags*", 1, TagFieldAttribute.FieldType.DWordFlags)> Public flags As Integer
            <TagField("shader index", 1, TagFieldAttribute.FieldType.Short1)> Public shader_index As Short
            ''' <summary>
            ''' The two part links are single bytes, so they only reach 255.
            ''' </summary>
            <TagField("prev filthy part index", 1, TagFieldAttribute.FieldType.Char)> Public prev_filthy_part_index As Byte
            <TagField("next filthy part index", 1, TagFieldAttribute.FieldType.Char)> Public next_filthy_part_index As Byte
            <TagField("centroid primary node", 1, TagFieldAttribute.FieldType.Short1)> Public centroid_primary_node As Short
            <TagField("centroid secondary node", 1, TagFieldAttribute.FieldType.Short1)> Public centroid_secondary_node As Short
            <TagField("centroid primary weight", 1, TagFieldAttribute.FieldType.Float1)> Public centroid_primary_weight As Single
            <TagField("centroid secondary weight", 1, TagFieldAttribute.FieldType.Float1)> Public centroid_secondary_weight As Single
            <TagField("centroid", 3, TagFieldAttribute.FieldType.Float3)> Public centroid() As Single

            <TagField("uncompressed vertices", 68, TagFieldAttribute.FieldType.Block)> Public uncompressed_vertices As List(Of UNCOMPRESSED_VERTICES_BLOCK)
            <TagField("compressed vertices", 32, TagFieldAttribute.FieldType.Block)> Public compressed_vertices As List(Of COMPRESSED_VERTICES_BLOCK)
            <TagField("triangles", 6, TagFieldAttribute.FieldType.Block)> Public triangles As List(Of TRIANGLES_BLOCK)

            <TagField("", 4, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
            ''' <summary>
            ''' Here the count 4 means four Integers, or 16 bytes, and the 132-byte part size only
            ''' adds up when both of these fields are counted that way.
            ''' </summary>
            <TagField("", 4, TagFieldAttribute.FieldType.ModelIndexBlock)> Public unknown() As Integer
            <TagField("", 4, TagFieldAttribute.FieldType.ModelVertexBlock)> Public unknown_1() As Integer

            ''' <summary>
            ''' This padding carries a non-empty label, unlike the others, but it still counts as 28
            ''' bytes of the part record.
            ''' </summary>
            <TagField("shorten me", 28, TagFieldAttribute.FieldType.Padding)> Public shorten_me() As Byte

#Region "Invidivual Blocks"
            ''' <summary>
            ''' An uncompressed vertex takes 68 bytes: four Float3 vectors make 48, texture coords
            ''' 8, two Short indices 4 and two Single weights 8.
            ''' </summary>
            Public Class UNCOMPRESSED_VERTICES_BLOCK
                <TagField("position", 3, TagFieldAttribute.FieldType.Float3)> Public position() As Single
                <TagField("normal", 3, TagFieldAttribute.FieldType.Float3)> Public normal() As Single
                <TagField("binormal", 3, TagFieldAttribute.FieldType.Float3)> Public binormal() As Single
                <TagField("tangent", 3, TagFieldAttribute.FieldType.Float3)> Public tangent() As Single
                <TagField("texture coords", 2, TagFieldAttribute.FieldType.Float2)> Public texture_coords() As Single
                <TagField("node0 index", 1, TagFieldAttribute.FieldType.Short1)> Public node0_index As Short
                <TagField("node1 index", 1, TagFieldAttribute.FieldType.Short1)> Public node1_index As Short
                <TagField("node0 weight", 1, TagFieldAttribute.FieldType.Float1)> Public node0_weight As Single
                <TagField("node1 weight", 1, TagFieldAttribute.FieldType.Float1)> Public node1_weight As Single
            End Class

            ''' <summary>
            ''' A compressed vertex takes 32 bytes: 12 position, three 4-byte packed vectors, two
            ''' 2-byte coordinates, two index bytes and a 2-byte weight.
            ''' </summary>
            Public Class COMPRESSED_VERTICES_BLOCK
                <TagField("position", 3, TagFieldAttribute.FieldType.Float3)> Public position() As Single
                ''' <summary>
                ''' Each of normal, binormal and tangent is one 32-bit Integer, split 11 + 11 + 10
                ''' bits as its label states.
                ''' </summary>
                <TagField("normal[11.11.10-bit]", 1, TagFieldAttribute.FieldType.Int1)> Public normal As Integer
                <TagField("binormal[11.11.10-bit]", 1, TagFieldAttribute.FieldType.Int1)> Public binormal As Integer
                <TagField("tangent[11.11.10-bit]", 1, TagFieldAttribute.FieldType.Int1)> Public tangent As Integer
                <TagField("texture coordinate u[16-bit]", 1, TagFieldAttribute.FieldType.Short1)> Public texture_coordinate_u As Short
                <TagField("texture coordinate v[16-bit]", 1, TagFieldAttribute.FieldType.Short1)> Public texture_coordinate_v As Short
                <TagField("node0 index(x3)", 1, TagFieldAttribute.FieldType.Char)> Public node0_index As Byte
                <TagField("node1 index(x3)", 1, TagFieldAttribute.FieldType.Char)> Public node1_index As Byte
                ''' <summary>
                ''' Only one weight is stored here, as 16 bits, where the uncompressed record keeps
                ''' two Singles.
                ''' </summary>
                <TagField("node0 weight[16-bit]", 1, TagFieldAttribute.FieldType.Short1)> Public node0_weight As Short
            End Class

            ''' <summary>
            ''' A triangle takes 6 bytes, three signed Shorts, so a vertex index above 32767 cannot
            ''' be stored.
            ''' </summary>
            Public Class TRIANGLES_BLOCK
                <TagField("vertex0 index", 1, TagFieldAttribute.FieldType.Short1)> Public vertex0_index As Short
                <TagField("vertex1 index", 1, TagFieldAttribute.FieldType.Short1)> Public vertex1_index As Short
                <TagField("vertex2 index", 1, TagFieldAttribute.FieldType.Short1)> Public vertex2_index As Short
            End Class
#End Region
        End Class
#End Region
    End Class

    ''' <summary>
    ''' A shader record takes 32 bytes: 16 for the reference, 2 permutation, then 2 + 12 padding.
    ''' </summary>
    Public Class SHADERS_BLOCK

        ''' <summary>
        ''' This is the only field created with New. Lists and arrays elsewhere in the file start as
        ''' Nothing until they are assigned.
        ''' </summary>
        <TagField("shader^", 16, TagFieldAttribute.FieldType.TagReference)> Public shader As New TAG_REFERENCE
        <TagField("permutation", 1, TagFieldAttribute.FieldType.Short1)> Public permutation As Short
        <TagField("", 2, TagFieldAttribute.FieldType.Padding)> Public padding() As Byte
        <TagField("", 12, TagFieldAttribute.FieldType.Padding)> Public padding_1() As Byte
    End Class

#End Region
End Class
