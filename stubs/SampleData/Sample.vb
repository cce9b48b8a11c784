' Sample data (not a stand-in): what the sample map and tag folders hold, field name by field name.
' A value is a scalar, an array, a block (an array of rows, each a dictionary like this one), bytes for a
' data field, or "path.extension" for a reference. Fields left out keep their defaults.
Imports Magic.Core

Public Class SampleTag
    Public Name As String, Extension As String, Values As Dictionary(Of String, Object)
    ''' <summary>Nothing, "tags" (Xbox tag folder) or "tags_ce" (CE tag folder).</summary>
    Public Folder As String
    Public InMap As Boolean = True, Unnamed As Boolean
End Class

Public Module Sample
    Private ReadOnly list As New List(Of SampleTag)

    Private Sub Add(name As String, extension As String, values As Dictionary(Of String, Object), Optional folder As String = Nothing, Optional inMap As Boolean = True)
        list.Add(New SampleTag With {.Name = name, .Extension = extension, .Values = values, .Folder = folder, .InMap = inMap})
    End Sub

    Public Function D(ParamArray pairs As Object()) As Dictionary(Of String, Object)
        Dim r As New Dictionary(Of String, Object)
        For i As Integer = 0 To pairs.Length - 2 Step 2
            r(pairs(i)) = pairs(i + 1)
        Next
        Return r
    End Function

    Private Function V(ParamArray s As Single()) As Single()
        Return s
    End Function

    ''' <summary>A square bitmap, A8R8G8B8 (4 bytes a pixel, little-endian ARGB), row by row.</summary>
    Private Function Pixels(size As Integer, colour As Func(Of Integer, Integer, UInteger)) As Byte()
        Return Enumerable.Range(0, size * size).SelectMany(Function(p) BitConverter.GetBytes(colour(p Mod size, p \ size))).ToArray()
    End Function

    ''' <summary>
    ''' The Xbox swizzle of a square power-of-two bitmap: a pixel's index interleaves the bits of x and
    ''' y, lowest first, x before y (Morton order).
    ''' </summary>
    Private Function Swizzled(linear As Byte(), size As Integer) As Byte()
        Dim result(linear.Length - 1) As Byte
        For p As Integer = 0 To size * size - 1
            Dim x As Integer = p Mod size, y As Integer = p \ size, index As Integer = 0
            For b As Integer = 0 To 15
                index = index Or ((x >> b) And 1) << (2 * b) Or ((y >> b) And 1) << (2 * b + 1)
            Next
            Array.Copy(linear, p * 4, result, index * 4, 4)
        Next
        Return result
    End Function

    ''' <summary>A bitmap tag of square A8R8G8B8 entries, each (pixels, swizzled), stored one after another.</summary>
    Private Function Bitmap(ParamArray entries As Tuple(Of Byte(), Boolean)()) As Dictionary(Of String, Object)
        Dim rows As New List(Of Dictionary(Of String, Object)), offset As Integer = 0
        For Each e In entries
            Dim size As Short = CShort(Math.Sqrt(e.Item1.Length \ 4))
            rows.Add(D("width", size, "height", size, "depth", 1S, "format", 11S, "flags*", If(e.Item2, 9S, 1S), "pixel data offset", offset, "pixel data size", e.Item1.Length))
            offset += e.Item1.Length
        Next
        Return D("format", 11S, "bitmaps", rows.ToArray(), "processed pixel data", entries.SelectMany(Function(e) e.Item1).ToArray())
    End Function

    ''' <summary>Packs a unit vector as 11.11.10 bits (x in bits 0-10, y in 11-21, z in 22-31).</summary>
    Private Function Pack(x As Single, y As Single, z As Single) As Integer
        Dim l As Single = CSng(Math.Sqrt(x * x + y * y + z * z))
        Return (CInt(x / l * 1023) And &H7FF) Or (CInt(y / l * 1023) And &H7FF) << 11 Or (CInt(z / l * 511) And &H3FF) << 22
    End Function

    ''' <summary>A model: one part per shader, each a unit box (8 compressed vertices, a 14-index strip) side by side.</summary>
    Private Function Model(ParamArray shaders As String()) As Dictionary(Of String, Object)
        Dim strip As Short() = {0, 1, 2, 3, 7, 1, 5, 0, 4, 2, 6, 7, 4, 5, -1}
        Dim triangles = Enumerable.Range(0, 5).Select(Function(t) D("vertex0 index", strip(3 * t), "vertex1 index", strip(3 * t + 1), "vertex2 index", strip(3 * t + 2))).ToArray()
        Dim parts = shaders.Select(Function(s, i) D("shader index", CShort(i), "triangles", triangles, "compressed vertices", Enumerable.Range(0, 8).Select(Function(c)
                    Dim x As Single = (c And 1) - 0.5F, y As Single = ((c >> 1) And 1) - 0.5F, z As Single = ((c >> 2) And 1) - 0.5F
                    Return D("position", V(x + 1.5F * i, y, z + 0.5F), "normal[11.11.10-bit]", Pack(x, y, z), "binormal[11.11.10-bit]", Pack(0, 1, 0), "tangent[11.11.10-bit]", Pack(1, 0, 0),
                             "texture coordinate u[16-bit]", CShort((c And 1) * 1024), "texture coordinate v[16-bit]", CShort(((c >> 1) And 1) * 1024))
                End Function).ToArray())).ToArray()
        Return D("base map u-scale", 1.0F, "base map v-scale", 1.0F, "regions", {D("name^", "base", "permutations", {D("name^", "base")})},
                 "geometries", {D("parts", parts)}, "shaders", shaders.Select(Function(s) D("shader^", s)).ToArray())
    End Function

    ''' <summary>A structure BSP at height z: one lightmap whose materials are flat squares (half-widths 10, 3, ...).</summary>
    Private Function Bsp(z As Single, lightmap As Short, ParamArray shaders As String()) As Dictionary(Of String, Object)
        Dim materials = shaders.Select(Function(s, m)
                                           Dim h As Single = If(m = 0, 10, 3), c As Single() = {-h, -h, h, -h, h, h, -h, h}, verts As New List(Of Byte)
                                           For k As Integer = 0 To 3 ' rendered vertices: position, normal, binormal, tangent, u, v
                                               verts.AddRange(V(c(2 * k), c(2 * k + 1), z + 0.1F * m, 0, 0, 1, 0, 1, 0, 1, 0, 0, k Mod 2, k \ 2).SelectMany(Function(f) BitConverter.GetBytes(f)))
                                           Next
                                           For k As Integer = 0 To 3 ' lightmap vertices: normal, u, v
                                               verts.AddRange(V(0, 0, 1, (c(2 * k) + h) / (2 * h), (c(2 * k + 1) + h) / (2 * h)).SelectMany(Function(f) BitConverter.GetBytes(f)))
                                           Next
                                           Dim buffer As Byte() = New Byte(19) {} : buffer(4) = 4 ' vertex count at byte 4
                                           Return D("shader", s, "surfaces", 2 * m, "surface count", 2, "vertex buffer", buffer, "lightmap buffer", buffer, "uncompressed vertices", verts.ToArray())
                                       End Function).ToArray()
        Return D("lightmaps", "levels\sample\lightmaps.bitmap", "world bounds x", V(-10, 10), "world bounds y", V(-10, 10), "world bounds z", V(z - 1, z + 5),
                 "surfaces", shaders.SelectMany(Function(s) {D("vertex a", 0S, "vertex b", 1S, "vertex c", 2S), D("vertex a", 0S, "vertex b", 2S, "vertex c", 3S)}).ToArray(),
                 "structure lightmaps", {D("bitmap", lightmap, "structure materials", materials)})
    End Function

    ''' <summary>Script syntax data and string data: header, then nodes (slot, expression type, value type, value or text, next sibling slot).</summary>
    Private Function Scripts(ByRef strings As Byte()) As Byte()
        ' slot, expression type (8 call, 9 constant, 13 global), value type, value (a call's first argument slot) or text, next slot
        Dim nodes = {"0 8 4 1 -1", "1 9 2 begin 2", "2 8 4 3 5", "3 9 2 sleep 4", "4 9 7 30 -1", "5 8 4 6 8", "6 9 2 ai_place 7", "7 9 17 -2147483648 -1",
                     "8 8 4 9 -1", "9 9 2 hud_set_help_text 10", "10 9 22 0 -1", "11 9 7 4 -1", "12 8 4 13 -1", "13 9 2 print 14", "14 9 9 hello 15", "15 13 7 0 -1"}
        Dim names As New IO.MemoryStream, syntax As New IO.MemoryStream, w As New EndianWriter(syntax, ByteOrder.BigEndian)
        w.Write("script node".PadRight(32, ChrW(0)))
        w.Write(CShort(nodes.Length)) : w.Write(20S) : w.Write(0) : w.Write("d@t@") : w.Write(0S) : w.Write(CShort(nodes.Length)) : w.Write(CShort(nodes.Length)) : w.Write(Salt(nodes.Length)) : w.Write(0)
        For Each n As String() In nodes.Select(Function(l) l.Split(" "c))
            Dim isText As Boolean = Not IsNumeric(n(3))
            w.Write(Salt(n(0))) : w.Write(0S) : w.Write(CShort(n(2))) : w.Write(CShort(n(1)))
            w.Write(If(n(4) < 0, -1, Expression(n(4))))
            w.Write(If(isText, CInt(names.Length), 0))
            w.Write(If(isText, 0, If(n(1) = "8", Expression(n(3)), CInt(n(3)))))
            If isText Then names.Write(Text.Encoding.ASCII.GetBytes(n(3) & ChrW(0)), 0, n(3).Length + 1)
        Next
        strings = names.ToArray()
        Return syntax.ToArray()
    End Function

    Private Function Salt(slot As Integer) As Short
        Return CShort(&H5E00 + slot)
    End Function

    ''' <summary>A node reference: its salt in the high 16 bits, its slot in the low 16.</summary>
    Public Function Expression(slot As Integer) As Integer
        Return CInt(Salt(slot)) << 16 Or slot
    End Function

    Public Function Tags() As List(Of SampleTag)
        list.Clear()
        Dim ground As Byte() = Pixels(16, Function(x, y) If((x \ 4 + y \ 4) Mod 2 = 0, &HFF808080UI, &HFF406040UI))
        Add("bitmaps\sample\ground", "bitmap", Bitmap(Tuple.Create(ground, False), Tuple.Create(Swizzled(Pixels(16, Function(x, y) CUInt(&HFF000000L Or x << 20 Or y << 12)), 16), True)))
        Add("levels\sample\lightmaps", "bitmap", Bitmap(Tuple.Create(Pixels(8, Function(x, y) &HFFC0C0C0UI), False), Tuple.Create(Pixels(8, Function(x, y) &HFF8080C0UI), False)))
        Const Bm As String = "bitmaps\sample\ground.bitmap"
        Add("shaders\sample\ground", "shader_environment", D("type", 0S, "base map", Bm, "primary detail map scale", 1.0F, "map scale", 1.0F), "tags")
        Add("shaders\sample\box", "shader_model", D("base map", Bm, "map u-scale", 1.0F, "map v-scale", 1.0F, "detail v-scale", 1.0F), "tags")
        Add("shaders\sample\glow", "shader_transparent_chicago", D("maps", {D("map^", Bm, "map u-scale", 1.0F, "map v-scale", 1.0F)}), "tags")
        Add("shaders\sample\water", "shader_transparent_water", D("base map", Bm, "ripples", {D("contribution factor:[0,1]", 0.5F, "map repeats", 1S), D("contribution factor:[0,1]", 0.25F, "map repeats", 2S)}), "tags")
        Add("shaders\sample\glass", "shader_transparent_glass", D("diffuse map", Bm, "diffuse map scale", 1.0F), "tags")
        Add("shaders\sample\generic", "shader_transparent_generic", D("maps", {D("map", Bm, "map u-scale", 1.0F, "map v-scale", 1.0F)}), "tags")
        Add("shaders\sample\meter", "shader_transparent_meter", D("map", Bm, "tint color", V(1, 1, 1)), "tags")
        Add("shaders\sample\moss", "shader_environment", D("base map", Bm), "tags", False)
        Add("objects\box\box", "gbxmodel", Model("shaders\sample\box.shader_model"))
        Add("objects\pyramid\pyramid", "gbxmodel", Model("shaders\sample\glow.shader_transparent_chicago", "shaders\sample\generic.shader_transparent_generic"))
        Add("sky\sample_sky\sky", "gbxmodel", Model("shaders\sample\meter.shader_transparent_meter"))
        Add("objects\crate\crate", "gbxmodel", Model("shaders\sample\box.shader_model"), "tags_ce", False)
        Add("sky\sample_sky\sample_sky", "sky", D("model", "sky\sample_sky\sky.gbxmodel", "outdoor fog color", V(0.5, 0.6, 0.7), "outdoor fog maximum density:[0,1]", 0.5F,
                                                 "outdoor fog start distance:world units", 10.0F, "outdoor fog opaque distance:world units", 200.0F))
        Add("levels\sample\sample_a", "scenario_structure_bsp", Bsp(0, 0S, "shaders\sample\ground.shader_environment", "shaders\sample\water.shader_transparent_water"))
        Add("levels\sample\sample_b", "scenario_structure_bsp", Bsp(-5, 1S, "shaders\sample\ground.shader_environment", "shaders\sample\glass.shader_transparent_glass"))

        Dim scnr = D("skies", {D("sky", "sky\sample_sky\sample_sky.sky")}, "hud messages", "ui\hud_messages.hud_message_text",
                     "structure bsps", {D("structure bsp^", "levels\sample\sample_a.scenario_structure_bsp"), D("structure bsp^", "levels\sample\sample_b.scenario_structure_bsp")})
        ' extension, placed block, palette, two object names, model
        Dim kinds = {({"scenery", "scenery", "scenery palette", "scenery\rock\rock", "scenery\tree\tree", "box"}),
                     ({"biped", "bipeds", "biped palette", "characters\marine\marine", "characters\elite\elite", "pyramid"}),
                     ({"vehicle", "vehicles", "vehicle palette", "vehicles\jeep\jeep", "vehicles\tank\tank", "box"}),
                     ({"weapon", "weapons", "weapon palette", "weapons\rifle\rifle", "weapons\pistol\pistol", "pyramid"}),
                     ({"equipment", "equipment", "equipment palette", "powerups\health\health", "powerups\grenade\grenade", "pyramid"}),
                     ({"device_machine", "machines", "machine palette", "devices\door\door", "devices\lift\lift", "box"}),
                     ({"device_control", "controls", "control palette", "devices\switch\switch", "devices\panel\panel", "box"}),
                     ({"device_light_fixture", "light fixtures", "light fixtures palette", "devices\lamp\lamp", "devices\torch\torch", "box"}),
                     ({"sound_scenery", "sound scenery", "sound scenery palette", "sound\wind\wind", "sound\stream\stream", "pyramid"})}
        For j As Integer = 0 To kinds.Length - 1
            Dim k As String() = kinds(j), x As Single = -8 + 2 * j
            For n As Integer = 3 To 4
                Add(k(n), k(0), D("model", "objects\" & k(5) & "\" & k(5) & ".gbxmodel"), "tags")
            Next
            scnr(k(2)) = {D("name^", k(3) & "." & k(0)), D("name^", k(4) & "." & k(0))}
            scnr(k(1)) = Enumerable.Range(0, 2).Select(Function(n) D("type", CShort(n), "name", -1S, "position", V(x, -4 + 8 * n, 0), "rotation", V(0.5F * n, 0, 0))).ToArray()
        Next
        Add("scenery\crate\crate", "scenery", D("model", "objects\crate\crate.gbxmodel"), "tags", False)
        Add("weapons\launcher\launcher", "weapon", D("model", "objects\pyramid\pyramid.gbxmodel"), "tags", False)
        Add("items\weapons\weapons", "item_collection", D("item permutations", {D("weight", 1.0F, "item^", "weapons\rifle\rifle.weapon"), D("weight", 1.0F, "item^", "weapons\pistol\pistol.weapon")}), "tags")
        Add("items\powerups\powerups", "item_collection", D("item permutations", {D("weight", 1.0F, "item^", "powerups\health\health.equipment"), D("weight", 1.0F, "item^", "powerups\grenade\grenade.equipment")}), "tags")

        scnr("player starting locations") = Enumerable.Range(0, 4).Select(Function(n) D("position", V(-6 + 4 * n, 6, 0), "facing:degrees", 90.0F * n, "team index", CShort(n Mod 2))).ToArray()
        scnr("netgame flags") = {D("position", V(-9, 0, 0), "type", 0S, "team index", 0S), D("position", V(9, 0, 0), "type", 0S, "team index", 1S),
                                 D("position", V(5, 5, 0), "type", 6S, "team index", 0S), D("position", V(-5, -5, 0.5F), "type", 7S, "team index", 0S), D("position", V(0, 0, 0), "type", 8S)}
        scnr("netgame equipment") = {D("position", V(3, -3, 0), "item collection", "items\weapons\weapons.item_collection"), D("position", V(-3, 3, 0), "item collection", "items\powerups\powerups.item_collection")}
        Dim points = Function(y As Single) Enumerable.Range(0, 2).Select(Function(n) D("position", V(-2 + 4 * n, y, 0), "facing:degrees", 180.0F * n)).ToArray()
        scnr("encounters") = {D("name^", "enc_alpha", "squads", {D("name", "squad_a", "move positions", points(-2), "starting locations", points(-6))}, "platoons", {D("name", "platoon_a")})}
        Dim strings As Byte() = Nothing
        scnr("script syntax data") = Scripts(strings)
        scnr("script string data") = strings
        scnr("scripts") = {D("name", "intro", "script type", 0S, "return type", 4S, "root expression index", Expression(0)), D("name", "watch", "script type", 2S, "return type", 4S, "root expression index", Expression(12))}
        scnr("globals") = {D("name", "player_count", "type", 7S, "initialization expression index", Expression(11))}
        Add("levels\sample\sample", "scenario", scnr)

        Add("ui\hud_messages", "hud_message_text", D("text data", Text.Encoding.Unicode.GetBytes("Welcome" & ChrW(0)), "messages", {D("name", "msg_welcome")}))
        Add("ui\sample_text", "unicode_string_list", D("string references", {"Hello", "World"}.Select(Function(s) D("string", Text.Encoding.Unicode.GetBytes(s & ChrW(0)))).ToArray()))
        Add("ui\sample_strings", "string_list", D("string references", {"alpha", "beta"}.Select(Function(s) D("string", Text.Encoding.ASCII.GetBytes(s & ChrW(0)))).ToArray()))
        list.Last.Unnamed = True
        Add("sound\sfx\beep", "sound", D("pitch ranges", {D("permutations", {D("samples", Enumerable.Range(0, 64).Select(Function(i) CByte(128 + 60 * Math.Sin(i / 4.0))).ToArray())})}))
        Return list
    End Function
End Module
