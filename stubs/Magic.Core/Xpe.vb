' Stand-in for the Magic.Core library: the tag class definitions (Cxpe, Xpe, Xpe.Field), read from the
' program's `halo` text resource, whose own header lines describe its form.
Imports System.IO
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("SampleData")>

Namespace Global.Magic.Core

    ''' <summary>The definitions of every tag class, and the names the hash list gives unnamed tags.</summary>
    Public Class Cxpe
        Private ReadOnly _classes As New Dictionary(Of String, Xpe)
        ''' <summary>MD5 (lower-case hex) of a tag's top-level meta bytes → tag name.</summary>
        Friend ReadOnly HashNames As New Dictionary(Of String, String)

        Public Sub New(definitions As Stream)
            Dim lines As New List(Of String)
            Using sr As New StreamReader(definitions)
                Do While sr.Peek >= 0
                    Dim l As String = sr.ReadLine()
                    If l.Trim <> "" AndAlso Not l.StartsWith(";") Then lines.Add(l)
                Loop
            End Using
            Dim i As Integer = 0
            Do While i < lines.Count
                ' "class FOURCC extension parent grandparent [other extensions]"; the class code may end in spaces.
                Dim head As String = lines(i)
                Dim words As String() = head.Substring(11).Split(" "c)
                i += 1
                Dim x As New Xpe(head.Substring(6, 4), words(0), words.Skip(3).ToArray(), Xpe.Field.Parse(lines, i, 1))
                x.Parents = {words(1), words(2)}
                _classes(x.FourCC) = x
            Loop
        End Sub

        ''' <summary>hashList holds lines "md5 name"; it is read and closed here.</summary>
        Public Sub New(definitions As Stream, hashList As Stream)
            Me.New(definitions)
            Using sr As New StreamReader(hashList)
                Do While sr.Peek >= 0
                    Dim p As String() = sr.ReadLine().Trim.Split(New Char() {" "c}, 2)
                    If p.Length = 2 Then HashNames(p(0).ToLowerInvariant) = p(1)
                Loop
            End Using
        End Sub

        ''' <summary>The class with that code; an unknown code gets an empty definition of its own.</summary>
        Default Public ReadOnly Property Item(fourCC As String) As Xpe
            Get
                If Not _classes.ContainsKey(fourCC) Then _classes(fourCC) = New Xpe(fourCC, fourCC.Trim, {}, {})
                Return _classes(fourCC)
            End Get
        End Property

        Public Function FromExtension(extension As String) As Xpe
            Return _classes.Values.FirstOrDefault(Function(x) x.Extensions.Contains(extension, StringComparer.OrdinalIgnoreCase))
        End Function
    End Class

    ''' <summary>The definition of one tag class: its ordered top-level fields.</summary>
    Public Class Xpe
        ''' <summary>Editor kinds: ctrTag names top-level fields, ctrReflexive block columns; the last three have no editor.</summary>
        Public Enum FieldType
            [String]
            rgb32
            argb32
            tag32
            integer32
            SmartString
            VectorXY
            Point2D
            Rectangle2D
            VectorXYZ
            Point3D
            EulerXYZ
            Reflexive
            LongFlags
            WordFlags
            ByteFlags
            DWordFlags
            RGBA128
            ARGBA128
            Bounds
            Enumeration
            Reference
            Int8
            Int16
            Int32
            Float
            [Long]
            DWord
            QWord
            ShortFloat2Vector
            FloatA
            Float3Vector
            Int32ShortFloat
            UnicodeString
            Enum8
            Enum16
            Enum32
            Undefined
            StringID
            RealFraction
            DependancyA
            DependancyB
            Padding
            Explanation
        End Enum

        Private ReadOnly _fourCC As String
        Private ReadOnly _children As Field()
        ''' <summary>The extension first, then any other extension its tag files may carry.</summary>
        Friend ReadOnly Extensions As String()
        ''' <summary>Parent and grandparent class codes, as the map's tag index stores them.</summary>
        Friend Parents As String() = {"????", "????"}

        Friend Sub New(fourCC As String, extension As String, otherExtensions As String(), children As Field())
            _fourCC = fourCC
            Extensions = {extension}.Concat(otherExtensions).ToArray()
            _children = children
        End Sub

        Public ReadOnly Property FourCC As String
            Get
                Return _fourCC
            End Get
        End Property

        Public ReadOnly Property Extension As String
            Get
                Return Extensions(0)
            End Get
        End Property

        Public ReadOnly Property Children As Field()
            Get
                Return _children
            End Get
        End Property

        Public Function IndexByName(name As String) As Integer
            Return Array.FindIndex(_children, Function(f) f.Name = name)
        End Function

        Public Function FieldByName(name As String) As Field
            Return _children.FirstOrDefault(Function(f) f.Name = name)
        End Function

        ''' <summary>Only blocks are asked for: an empty Object(count, childCount).</summary>
        Public Shared Function DefaultValue(type As FieldType, count As Integer, childCount As Integer) As Object
            Return Array.CreateInstance(GetType(Object), count, childCount)
        End Function

        ''' <summary>
        ''' One field: its editor kind, its storage (Kind: f Single, i Int32, s Int16, b Byte, str 32-char
        ''' string, ref, blk, dat, sd script data, p padding, - nothing; Count: elements or padding bytes,
        ''' 0 for a scalar), name and option names.
        ''' </summary>
        Public Class Field
            Private ReadOnly _name As String
            Private ReadOnly _type As FieldType
            Private ReadOnly _arguments As String()
            Private ReadOnly _children As Field()
            Friend ReadOnly Kind As String
            Friend ReadOnly Count As Integer

            Private Sub New(line As String, children As Field())
                Dim p As String() = line.Trim.Split(New Char() {" "c}, 3)
                _type = CType([Enum].Parse(GetType(FieldType), p(0), True), FieldType)
                Kind = p(1).TrimEnd("0123456789".ToCharArray)
                Count = If(p(1).Length > Kind.Length, CInt(p(1).Substring(Kind.Length)), 0)
                Dim rest As String() = If(p.Length > 2, p(2), "").Split("|"c)
                _name = rest(0)
                _arguments = rest.Skip(1).ToArray()
                _children = children
            End Sub

            ''' <summary>Reads the field lines at one indentation depth, with their nested block columns.</summary>
            Friend Shared Function Parse(lines As List(Of String), ByRef i As Integer, depth As Integer) As Field()
                Dim fields As New List(Of Field)
                Do While i < lines.Count AndAlso Indent(lines(i)) = depth
                    Dim line As String = lines(i)
                    i += 1
                    fields.Add(New Field(line, Parse(lines, i, depth + 1)))
                Loop
                Return fields.ToArray()
            End Function

            Private Shared Function Indent(line As String) As Integer
                Return If(line.StartsWith("class "), 0, line.Length - line.TrimStart(" "c).Length)
            End Function

            Public ReadOnly Property Name As String
                Get
                    Return _name
                End Get
            End Property

            Public ReadOnly Property Type As FieldType
                Get
                    Return _type
                End Get
            End Property

            Public ReadOnly Property Arguments As String()
                Get
                    Return _arguments
                End Get
            End Property

            Public ReadOnly Property Children As Field()
                Get
                    Return _children
                End Get
            End Property

            ''' <summary>The column of the child with that name, -1 if there is none.</summary>
            Default Public ReadOnly Property Item(childName As String) As Integer
                Get
                    Return Array.FindIndex(_children, Function(f) f.Name = childName)
                End Get
            End Property

            Public Function FieldByName(childName As String) As Field
                Return _children.FirstOrDefault(Function(f) f.Name = childName)
            End Function

            ''' <summary>A new array with one more row: defaults (index -1) or a deep copy of row index.</summary>
            Public Function AddBlock(rows As Array, index As Integer) As Array
                Dim n As Integer = rows.GetLength(0)
                Dim result(n, _children.Length - 1) As Object
                For r As Integer = 0 To n - 1
                    For c As Integer = 0 To Math.Min(rows.GetLength(1), _children.Length) - 1
                        result(r, c) = rows.GetValue(r, c)
                    Next
                Next
                For c As Integer = 0 To _children.Length - 1
                    result(n, c) = If(index < 0, _children(c).DefaultValue, DeepCopy(rows.GetValue(index, c)))
                Next
                Return result
            End Function

            ''' <summary>A new array without row index; an index out of range gives the rows back.</summary>
            Public Function DeleteBlock(rows As Array, index As Integer) As Array
                Dim n As Integer = rows.GetLength(0)
                If index < 0 OrElse index >= n Then Return rows
                Dim result(n - 2, rows.GetLength(1) - 1) As Object
                For r As Integer = 0 To n - 2
                    For c As Integer = 0 To rows.GetLength(1) - 1
                        result(r, c) = rows.GetValue(If(r < index, r, r + 1), c)
                    Next
                Next
                Return result
            End Function

            Private Shared Function DeepCopy(v As Object) As Object
                If TypeOf v Is Tag.ScriptData Then Return New Tag.ScriptData With {.Data = CType(v.Data.Clone(), Byte())}
                If Not TypeOf v Is Array Then Return v
                Dim a As Array = CType(v, Array).Clone()
                If a.Rank = 2 Then
                    For r As Integer = 0 To a.GetLength(0) - 1
                        For c As Integer = 0 To a.GetLength(1) - 1
                            a.SetValue(DeepCopy(a.GetValue(r, c)), r, c)
                        Next
                    Next
                End If
                Return a
            End Function

            ''' <summary>Bytes the field takes in a map's meta and in a tag file's header part.</summary>
            Friend Function Size() As Integer
                Select Case Kind
                    Case "f", "i" : Return 4 * Math.Max(1, Count)
                    Case "s" : Return 2 * Math.Max(1, Count)
                    Case "b" : Return 1
                    Case "str" : Return 32
                    Case "ref" : Return 16
                    Case "blk" : Return 12
                    Case "dat", "sd" : Return 20
                    Case "p" : Return Count
                    Case Else : Return 0
                End Select
            End Function

            ''' <summary>A fresh value of this field's shape (no cell is left Nothing).</summary>
            Friend Function DefaultValue() As Object
                Select Case Kind
                    Case "f" : Return If(Count = 0, CObj(0.0F), Coerce(New Single(Count - 1) {}, Nothing))
                    Case "i" : Return If(Count = 0, CObj(0), Coerce(New Integer(Count - 1) {}, Nothing))
                    Case "s" : Return If(Count = 0, CObj(0S), Coerce(New Short(Count - 1) {}, Nothing))
                    Case "b" : Return CByte(0)
                    Case "ref" : Return -1
                    Case "blk" : Return Xpe.DefaultValue(FieldType.Reflexive, 0, _children.Length)
                    Case "dat" : Return New Byte() {}
                    Case "sd" : Return New Tag.ScriptData With {.Data = New Byte() {}}
                    Case "p" : Return New Byte(Count - 1) {}
                    Case Else : Return ""
                End Select
            End Function

            ''' <summary>Reads a value that lies wholly in the field's own bytes (not a block, reference or data).</summary>
            Friend Function ReadSimple(r As EndianReader) As Object
                Select Case Kind
                    Case "f" : Return If(Count = 0, CObj(r.ReadSingle), Coerce(r.ReadSingleArray(Count), Nothing))
                    Case "i" : Return If(Count = 0, CObj(r.ReadInt32), Coerce(r.ReadInt32Array(Count), Nothing))
                    Case "s" : Return If(Count = 0, CObj(r.ReadInt16), Coerce(r.ReadInt16Array(Count), Nothing))
                    Case "b" : Return r.ReadByte
                    Case "str" : Return r.ReadString(32).Split(ChrW(0))(0)
                    Case "p" : Return r.ReadBytes(Count)
                    Case Else : Return ""
                End Select
            End Function

            ''' <summary>
            ''' A value set through the tag, in the field's storage. Typed text becomes its number, and text that is
            ''' no number yet ("-", "") keeps old, or 0 where old is no longer known. A vector becomes an Object()
            ''' of its numbers, which the editors can type into; a block's cells (nested blocks too) are converted
            ''' in place, each by its column.
            ''' </summary>
            Friend Function Coerce(value As Object, old As Object) As Object
                If Kind = "blk" AndAlso TypeOf value Is Array AndAlso CType(value, Array).Rank = 2 Then
                    Dim rows As Array = value
                    For r As Integer = 0 To rows.GetLength(0) - 1
                        For c As Integer = 0 To Math.Min(rows.GetLength(1), _children.Length) - 1
                            rows.SetValue(_children(c).Coerce(rows.GetValue(r, c), Nothing), r, c)
                        Next
                    Next
                    Return rows
                End If
                If Count > 0 AndAlso (Kind = "f" OrElse Kind = "i" OrElse Kind = "s") AndAlso TypeOf value Is Array Then
                    Dim elements As Object() = If(TypeOf value Is Object(), value, CType(value, Array).Cast(Of Object)().ToArray())
                    For k As Integer = 0 To elements.Length - 1
                        elements(k) = Number(elements(k), If(TypeOf old Is Array AndAlso old IsNot value AndAlso k < old.Length, old(k), Nothing))
                    Next
                    Return elements
                End If
                If TypeOf value Is Array OrElse value Is Nothing Then Return value
                Return Number(value, old)
            End Function

            ''' <summary>A vector as the program reads it by name: Single(), Integer() or Short(); any other value as it is.</summary>
            Friend Function Typed(value As Object) As Object
                If Not TypeOf value Is Object() Then Return value
                Dim elements As Object() = value
                Select Case Kind
                    Case "f" : Return Array.ConvertAll(elements, Function(e) CSng(e))
                    Case "i" : Return Array.ConvertAll(elements, Function(e) CInt(e))
                    Case Else : Return Array.ConvertAll(elements, Function(e) CShort(e))
                End Select
            End Function

            ''' <summary>A scalar (or a vector's element) in the field's storage type; old, or 0, for text that is no number.</summary>
            Private Function Number(value As Object, old As Object) As Object
                Try
                    Select Case Kind
                        Case "f" : Return If(TypeOf value Is Single, value, CSng(value))
                        Case "i", "ref" : Return If(TypeOf value Is Integer, value, CInt(value))
                        Case "s" : Return If(TypeOf value Is Short, value, BitConverter.ToInt16(BitConverter.GetBytes(CInt(value)), 0))
                        Case "b" : Return If(TypeOf value Is Byte, value, CByte(CInt(value) And &HFF))
                        Case "str" : Return CStr(value)
                    End Select
                    Return value
                Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                    Return Number(If(TypeOf old Is String, Nothing, old), Nothing)
                End Try
            End Function
        End Class
    End Class
End Namespace
