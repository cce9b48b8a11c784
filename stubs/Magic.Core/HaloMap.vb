' Stand-in for the Magic.Core library: reads a map file into a library of tags, and imports tag files.
'
' Map file, little-endian; a pointer less the index magic is a file offset:
'   header (64 bytes): "head", Int32 version 1, file length, index offset, index magic, tag count, the
'     map's name (32 bytes), 4 zero bytes, "foot".
'   tag index at the index offset, 24 bytes a tag: class, parent class, grandparent class, tag ID, name
'     pointer (0: unnamed; the hash list names it by the MD5 of its top-level meta bytes), meta pointer.
'   meta: the class's fields back to back at their sizes (see Xpe.Field.Size). A block is (count, pointer
'     to its rows, 0), a reference (class, name pointer, 0, tag ID or -1), data (size, where: 0 this file,
'     1 bitmaps.map, 2 sounds.map, offset in that file, pointer when in this file, 0).
'   A structure BSP's meta pointer is 0: its meta starts at "bsp offset" of the scenario's "structure
'     bsps" row that refers to it, and its pointers less that row's "bsp magic" are file offsets.
' Tag files are big-endian, as src/HaloTag.vb writes them: a 64-byte header, the fields from 64 with the
' same sizes, and then, field by field, the data of blocks (every row's fields, then the rows' own data),
' references (the name and a NUL) and data fields.
Imports System.IO

Namespace Global.Magic.Core

    Public Class HaloMap
        Implements IDisposable
        Private ReadOnly _library As TagLibrary
        Private ReadOnly _r As EndianReader
        Private ReadOnly _external As String()

        Public Sub New(mapFile As String, ceTagFolder As String, bitmapsMap As String, soundsMap As String, xboxTagFolder As String, definitions As Cxpe, status As System.Windows.Forms.ToolStripStatusLabel)
            Report(status, "Opening " & Path.GetFileName(Local(mapFile)) & "...")
            _library = New TagLibrary(definitions)
            _external = {Nothing, bitmapsMap, soundsMap}
            _r = New EndianReader(New MemoryStream(File.ReadAllBytes(Local(mapFile))), ByteOrder.LittleEndian)
            _r.Position = 12
            Dim indexOffset As Integer = _r.ReadInt32, magic As Integer = _r.ReadInt32, count As Integer = _r.ReadInt32
            Dim metaPointers(count - 1) As Integer
            For i As Integer = 0 To count - 1
                _r.Position = indexOffset + i * 24
                Dim x As Xpe = definitions(_r.ReadFourCC)
                _r.Position += 8
                Dim id As UInteger = _r.ReadUInt32
                Dim namePointer As Integer = _r.ReadInt32
                metaPointers(i) = _r.ReadInt32
                _library.Tags.Add(New Tag(x, If(namePointer = 0, Unnamed(definitions, x, metaPointers(i) - magic, i), CString(namePointer - magic)), id))
            Next
            For i As Integer = 0 To count - 1
                Report(status, String.Format("Reading tag {0} of {1}...", i + 1, count))
                Dim t As Tag = _library(i)
                If metaPointers(i) <> 0 Then t.Values = ReadMeta(t.Xpe.Children, metaPointers(i) - magic, magic)
            Next
            For Each scnr As Tag In _library.Tags.Where(Function(t) t.Xpe.FourCC = "scnr").ToList()
                Dim rows As Array = scnr("structure bsps"), f As Xpe.Field = scnr.Xpe.FieldByName("structure bsps")
                For row As Integer = 0 To rows.GetLength(0) - 1
                    Dim bsp As Tag = _library(rows.GetValue(row, f("structure bsp^")))
                    bsp.Values = ReadMeta(bsp.Xpe.Children, rows.GetValue(row, f("bsp offset")), rows.GetValue(row, f("bsp magic")))
                Next
            Next
            For Each t As Tag In _library.Tags.Where(Function(x) x.Values Is Nothing)
                t.Values = t.Xpe.Children.Select(Function(c) c.DefaultValue).ToArray()
            Next
            Report(status, String.Format("{0} tags in {1}.", count, Path.GetFileName(Local(mapFile))))
        End Sub

        Private Shared Sub Report(status As System.Windows.Forms.ToolStripStatusLabel, text As String)
            If status IsNot Nothing Then status.Text = text
        End Sub

        ''' <summary>A path as the program builds it (with "\") for this machine.</summary>
        Friend Shared Function Local(p As String) As String
            Return p.Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        Private Function CString(offset As Integer) As String
            _r.Position = offset
            Dim b As New List(Of Byte)
            Do
                Dim c As Byte = _r.ReadByte
                If c = 0 Then Exit Do
                b.Add(c)
            Loop
            Return New String(b.Select(Function(c) ChrW(c)).ToArray())
        End Function

        Private Function Unnamed(definitions As Cxpe, x As Xpe, offset As Integer, index As Integer) As String
            _r.Position = offset
            Dim bytes As Byte() = _r.ReadBytes(x.Children.Sum(Function(c) c.Size))
            Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
                Dim hash As String = String.Concat(md5.ComputeHash(bytes).Select(Function(b) b.ToString("x2")))
                Return If(definitions.HashNames.ContainsKey(hash), definitions.HashNames(hash), "unnamed\" & index)
            End Using
        End Function

        Private Function ReadMeta(fields As Xpe.Field(), offset As Integer, magic As Integer) As Object()
            Dim values(fields.Length - 1) As Object
            For i As Integer = 0 To fields.Length - 1
                Dim f As Xpe.Field = fields(i)
                _r.Position = offset
                offset += f.Size
                Select Case f.Kind
                    Case "blk"
                        Dim count As Integer = _r.ReadInt32, start As Integer = _r.ReadInt32 - magic
                        Dim rowSize As Integer = f.Children.Sum(Function(c) c.Size)
                        values(i) = ToRows(Enumerable.Range(0, count).Select(Function(row) ReadMeta(f.Children, start + row * rowSize, magic)).ToList(), f.Children.Length)
                    Case "ref"
                        _r.Position += 12
                        values(i) = _library.IndexByID(_r.ReadUInt32)
                    Case "dat", "sd"
                        Dim size As Integer = _r.ReadInt32, where As Integer = _r.ReadInt32, fileOffset As Integer = _r.ReadInt32, pointer As Integer = _r.ReadInt32
                        Dim bytes(size - 1) As Byte
                        If where = 0 Then
                            _r.Position = pointer - magic
                            bytes = _r.ReadBytes(size)
                        Else
                            Using fs As FileStream = File.OpenRead(Local(_external(where)))
                                fs.Position = fileOffset
                                fs.Read(bytes, 0, size)
                            End Using
                        End If
                        values(i) = If(f.Kind = "sd", New Tag.ScriptData With {.Data = bytes}, CObj(bytes))
                    Case Else
                        values(i) = f.ReadSimple(_r)
                End Select
            Next
            Return values
        End Function

        ''' <summary>Rows of values as a block's Object(row, column).</summary>
        Friend Shared Function ToRows(rows As List(Of Object()), columns As Integer) As Array
            Dim result(rows.Count - 1, columns - 1) As Object
            For r As Integer = 0 To rows.Count - 1
                For c As Integer = 0 To columns - 1
                    result(r, c) = rows(r)(c)
                Next
            Next
            Return result
        End Function

        Public ReadOnly Property Library As TagLibrary
            Get
                Return _library
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            _r.Close()
            _library.Tags.Clear()
        End Sub
    End Class

    ''' <summary>The tags of the open map, by library index; tags imported from tag files are added at the end.</summary>
    Public Class TagLibrary
        Friend ReadOnly Tags As New List(Of Tag)
        Private ReadOnly _definitions As Cxpe

        Friend Sub New(definitions As Cxpe)
            _definitions = definitions
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Tags.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Tag
            Get
                Return Tags(index)
            End Get
        End Property

        Public Function GetName(index As Integer) As String
            Return If(index < 0 OrElse index >= Tags.Count, "", Tags(index).Name)
        End Function

        Public Function GetClass(index As Integer) As String
            Return Tags(index).Xpe.FourCC
        End Function

        Public Function IndexByName(name As String, fourCC As String) As Integer
            Return Tags.FindIndex(Function(t) t.Xpe.FourCC = fourCC AndAlso String.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function IndexByID(id As UInteger) As Integer
            Return Tags.FindIndex(Function(t) t.ID = id)
        End Function

        Public Function IDByTag(t As Tag) As UInteger
            Return t.ID
        End Function

        ''' <summary>
        ''' The index of the tag of that name and class: in the map, else imported (with what it refers to)
        ''' from the file folder\name.extension of the Xbox tag folder, then of the CE one; -1 if none.
        ''' </summary>
        Public Function GetDependencyTag(name As String, fourCC As String, xboxTagFolder As String, ceTagFolder As String) As Integer
            Dim i As Integer = IndexByName(name, fourCC)
            If i > -1 OrElse name = "" Then Return i
            Dim x As Xpe = _definitions(fourCC)
            For Each folder As String In {xboxTagFolder, ceTagFolder}
                For Each ext As String In x.Extensions
                    Dim file As String = HaloMap.Local(folder & "\" & name & "." & ext)
                    If IO.File.Exists(file) Then Return Import(file, name, x, xboxTagFolder, ceTagFolder)
                Next
            Next
            Return -1
        End Function

        ''' <summary>A structure BSP's tag file has the layout of any other, so the flag changes nothing here.</summary>
        Public Function GetDependencyTag(name As String, fourCC As String, xboxTagFolder As String, isStructureBsp As Boolean, ceTagFolder As String) As Integer
            Return GetDependencyTag(name, fourCC, xboxTagFolder, ceTagFolder)
        End Function

        ''' <summary>The tag joins the library before its references are followed, so a reference back to it resolves.</summary>
        Private Function Import(file As String, name As String, x As Xpe, xbox As String, ce As String) As Integer
            Dim t As New Tag(x, name, CUInt((&HE1740000L + Tags.Count * &H10001L) And &HFFFFFFFFL))
            Tags.Add(t)
            Using r As New EndianReader(New MemoryStream(IO.File.ReadAllBytes(file)), ByteOrder.BigEndian)
                r.Position = 64
                Dim values As Object() = ReadHeaders(r, x.Children)
                ReadData(r, x.Children, values, xbox, ce)
                t.Values = values
            End Using
            Return Tags.IndexOf(t)
        End Function

        ''' <summary>The fixed part of each field; blocks, references and data keep what their data part needs.</summary>
        Private Function ReadHeaders(r As EndianReader, fields As Xpe.Field()) As Object()
            Dim values(fields.Length - 1) As Object
            For i As Integer = 0 To fields.Length - 1
                Select Case fields(i).Kind
                    Case "blk"
                        values(i) = r.ReadInt32
                        r.Position += 8
                    Case "ref"
                        Dim fourCC As String = r.ReadFourCC
                        r.Position += 4
                        values(i) = New Object() {fourCC, r.ReadInt32}
                        r.Position += 4
                    Case "dat", "sd"
                        values(i) = r.ReadInt32
                        r.Position += 16
                    Case Else
                        values(i) = fields(i).ReadSimple(r)
                End Select
            Next
            Return values
        End Function

        Private Sub ReadData(r As EndianReader, fields As Xpe.Field(), values As Object(), xbox As String, ce As String)
            For i As Integer = 0 To fields.Length - 1
                Select Case fields(i).Kind
                    Case "blk"
                        Dim rows As New List(Of Object())
                        For row As Integer = 1 To CInt(values(i))
                            rows.Add(ReadHeaders(r, fields(i).Children))
                        Next
                        For Each v As Object() In rows
                            ReadData(r, fields(i).Children, v, xbox, ce)
                        Next
                        values(i) = HaloMap.ToRows(rows, fields(i).Children.Length)
                    Case "ref"
                        Dim ref As Object() = values(i)
                        values(i) = If(ref(1) > 0, GetDependencyTag(r.ReadString(ref(1), True), ref(0), xbox, ce), -1)
                    Case "dat"
                        values(i) = r.ReadBytes(values(i))
                    Case "sd"
                        values(i) = New Tag.ScriptData With {.Data = r.ReadBytes(values(i))}
                End Select
            Next
        End Sub
    End Class
End Namespace
