' Sample data (not a stand-in): writes the map in the form stubs/Magic.Core/HaloMap.vb reads (described there),
' with bitmap pixels in bitmaps.map and sound samples in sounds.map.
Imports System.IO
Imports Magic.Core

Public Class MapWriter
    Private Const Magic As Integer = &H40440000
    Private ReadOnly _defs As Cxpe, _tags As List(Of SampleTag)
    Private ReadOnly _map As New MemoryStream, _w As EndianWriter
    ''' <summary>bitmaps.map and sounds.map (index 1 and 2: a data field's "where").</summary>
    Private ReadOnly _external As MemoryStream() = {Nothing, New MemoryStream, New MemoryStream}
    Private _names As Integer(), _where As Integer

    Public Sub New(defs As Cxpe, tags As List(Of SampleTag))
        _defs = defs
        _tags = tags
        _w = New EndianWriter(_map, ByteOrder.LittleEndian)
    End Sub

    Public Shared Function ID(index As Integer) As UInteger
        Return CUInt((&HE1740000L + index * &H10001L) And &HFFFFFFFFL)
    End Function

    ''' <summary>Writes name.map, bitmaps.map and sounds.map into folder; returns "md5 name" lines for the unnamed tags.</summary>
    Public Function Write(folder As String, name As String) As List(Of String)
        Reserve(64)
        _names = _tags.Select(Function(t) If(t.Unnamed, 0, Text(t.Name) + Magic)).ToArray()
        Dim metas(_tags.Count - 1) As Integer, hashes As New List(Of String)
        ' Structure BSPs first, so the scenario's "structure bsps" rows can give where each one lies.
        Dim bsps As New Dictionary(Of String, Integer())
        For Each t As SampleTag In _tags.Where(Function(x) x.Extension = "scenario_structure_bsp")
            Dim at As Integer = Place(t).Item1
            bsps(t.Name & "." & t.Extension) = {at, CInt(_map.Length) - at}
        Next
        For Each row In _tags.Where(Function(t) t.Extension = "scenario").SelectMany(Function(t) CType(t.Values("structure bsps"), IEnumerable(Of Dictionary(Of String, Object))))
            Dim b As Integer() = bsps(row("structure bsp^"))
            row("bsp offset") = b(0) : row("bsp size") = b(1) : row("bsp magic") = Magic
        Next
        For i As Integer = 0 To _tags.Count - 1
            If _tags(i).Extension = "scenario_structure_bsp" Then Continue For
            Dim placed = Place(_tags(i))
            metas(i) = placed.Item1 + Magic
            If _tags(i).Unnamed Then hashes.Add(placed.Item2 & " " & _tags(i).Name)
        Next
        Dim index As Integer = Reserve(24 * _tags.Count)
        _w.Position = index
        For i As Integer = 0 To _tags.Count - 1
            Dim x As Xpe = _defs.FromExtension(_tags(i).Extension)
            _w.WriteFourCC(x.FourCC) : _w.WriteFourCC(x.Parents(0)) : _w.WriteFourCC(x.Parents(1))
            _w.Write(ID(i)) : _w.Write(_names(i)) : _w.Write(metas(i))
        Next
        _w.Position = 0
        _w.Write("head") : _w.Write(1) : _w.Write(CInt(_map.Length)) : _w.Write(index) : _w.Write(Magic) : _w.Write(_tags.Count)
        _w.Write(name.PadRight(32, ChrW(0))) : _w.Write(0) : _w.Write("foot")
        File.WriteAllBytes(Path.Combine(folder, name & ".map"), _map.ToArray())
        File.WriteAllBytes(Path.Combine(folder, "bitmaps.map"), _external(1).ToArray())
        File.WriteAllBytes(Path.Combine(folder, "sounds.map"), _external(2).ToArray())
        Return hashes
    End Function

    ''' <summary>Appends n zero bytes; returns their offset.</summary>
    Private Function Reserve(n As Integer) As Integer
        Dim at As Integer = CInt(_map.Length)
        _map.SetLength(at + n)
        Return at
    End Function

    Private Function Text(s As String) As Integer
        Dim at As Integer = Reserve(s.Length + 1)
        _w.Position = at
        _w.Write(s, True)
        Return at
    End Function

    ''' <summary>Writes a tag's meta; returns its offset and the MD5 of its top-level bytes.</summary>
    Private Function Place(t As SampleTag) As Tuple(Of Integer, String)
        Dim x As Xpe = _defs.FromExtension(t.Extension)
        _where = If(x.FourCC = "bitm", 1, If(x.FourCC = "snd!", 2, 0))
        Dim size As Integer = x.Children.Sum(Function(c) c.Size)
        Dim at As Integer = Reserve(size)
        Fill(at, x.Children, t.Values)
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Dim hash = md5.ComputeHash(_map.ToArray(), at, size)
            Return Tuple.Create(at, String.Concat(hash.Select(Function(b) b.ToString("x2"))))
        End Using
    End Function

    ''' <summary>The value given for a field: by its name, or by its name up to a "#" explanation.</summary>
    Public Shared Function Lookup(values As Dictionary(Of String, Object), name As String) As Object
        If values Is Nothing Then Return Nothing
        Dim key As String = values.Keys.FirstOrDefault(Function(k) name = k OrElse name.StartsWith(k & "#"))
        Return If(key Is Nothing, Nothing, values(key))
    End Function

    ''' <summary>The library index of "path.extension" among the map's tags, -1 for none.</summary>
    Private Function IndexOf(reference As String) As Integer
        Dim dot As Integer = reference.LastIndexOf("."c)
        Return _tags.FindIndex(Function(t) t.Name = reference.Substring(0, dot) AndAlso t.Extension = reference.Substring(dot + 1))
    End Function

    Private Sub Fill(at As Integer, fields As Xpe.Field(), values As Dictionary(Of String, Object))
        For Each f As Xpe.Field In fields
            Dim v As Object = If(Lookup(values, f.Name), f.DefaultValue)
            Dim here As Integer = at
            at += f.Size
            Select Case f.Kind
                Case "blk"
                    Dim rows As Dictionary(Of String, Object)() = If(TryCast(v, Dictionary(Of String, Object)()), {})
                    Dim rowSize As Integer = f.Children.Sum(Function(c) c.Size), start As Integer = Reserve(rows.Length * rowSize)
                    For r As Integer = 0 To rows.Length - 1
                        Fill(start + r * rowSize, f.Children, rows(r))
                    Next
                    _w.Position = here : _w.Write(rows.Length) : _w.Write(start + Magic)
                Case "ref"
                    Dim i As Integer = If(TypeOf v Is String, IndexOf(v), -1)
                    _w.Position = here
                    _w.WriteFourCC(If(i < 0, Nothing, _defs.FromExtension(_tags(i).Extension).FourCC))
                    _w.Write(If(i < 0, 0, _names(i))) : _w.Write(0) : _w.Write(If(i < 0, UInteger.MaxValue, ID(i)))
                Case "dat", "sd"
                    Dim bytes As Byte() = If(TryCast(v, Byte()), {}), pointer As Integer = 0, offset As Integer = 0
                    If _where = 0 Then
                        pointer = Reserve(bytes.Length)
                        _w.Position = pointer : _w.Write(bytes)
                        pointer += Magic
                    Else
                        offset = CInt(_external(_where).Length)
                        _external(_where).Write(bytes, 0, bytes.Length)
                    End If
                    _w.Position = here : _w.Write(bytes.Length) : _w.Write(_where) : _w.Write(offset) : _w.Write(pointer)
                Case "f", "i", "s"
                    _w.Position = here
                    If f.Count = 0 Then _w.Write(If(f.Kind = "f", CSng(v), If(f.Kind = "i", CInt(v), CObj(CShort(v))))) Else _w.WriteArray(v)
                Case "p"
                    _w.Position = here : _w.Write(CType(v, Byte()))
                Case "b"
                    _w.Position = here : _w.Write(CByte(v))
                Case "str"
                    _w.Position = here : _w.Write(CStr(v).PadRight(32, ChrW(0)).Substring(0, 32))
            End Select
        Next
    End Sub
End Class
