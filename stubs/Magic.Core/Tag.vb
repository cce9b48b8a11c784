' Stand-in for the Magic.Core library: one tag of the open map, its values addressed by field name or index.
Namespace Global.Magic.Core

    Public Class Tag
        ''' <summary>The value of a script data field (scenario syntax and string data).</summary>
        Public Class ScriptData
            Public Property Data As Byte()
        End Class

        Private ReadOnly _xpe As Xpe
        Private ReadOnly _name As String
        Friend ReadOnly ID As UInteger
        ''' <summary>One live value per Xpe.Children entry; blocks are Object(row, column).</summary>
        Friend Values As Object()

        Public Event TagHasChanged(sender As Tag)

        Friend Sub New(xpe As Xpe, name As String, id As UInteger)
            _xpe = xpe
            _name = name
            Me.ID = id
        End Sub

        ''' <summary>
        ''' The first field of that name, a vector as Single(), Integer() or Short() (ShaderModel keeps colours so);
        ''' Nothing for an unknown or Nothing name, whose set is ignored.
        ''' </summary>
        Default Public Property Item(name As String) As Object
            Get
                Dim i As Integer = If(name Is Nothing, -1, _xpe.IndexByName(name))
                Return If(i < 0, Nothing, _xpe.Children(i).Typed(Item(i)))
            End Get
            Set(value As Object)
                Dim i As Integer = If(name Is Nothing, -1, _xpe.IndexByName(name))
                If i >= 0 Then Item(i) = value
            End Set
        End Property

        ''' <summary>
        ''' The field as ctrTag edits it: a vector as a copy in Object(), which takes the typed text and keeps the
        ''' tag's numbers until it is set back; a block as the tag's own, its cells in their storage form again
        ''' (a position written whole as Single() becomes an Object() that ctrReflexive can type into).
        ''' </summary>
        Default Public Property Item(index As Integer) As Object
            Get
                If TypeOf Values(index) Is Object() Then Return CType(Values(index), Object()).Clone()
                Return If(TypeOf Values(index) Is Array, _xpe.Children(index).Coerce(Values(index), Nothing), Values(index))
            End Get
            Set(value As Object)
                Values(index) = _xpe.Children(index).Coerce(value, Values(index))
            End Set
        End Property

        Public ReadOnly Property Xpe As Xpe
            Get
                Return _xpe
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public Sub Update()
            RaiseEvent TagHasChanged(Me)
        End Sub

        ''' <summary>
        ''' Bytes of a bitmap's levels 0 to mipmapCount; a 3-D texture (type 1) has depth slices, every other
        ''' type one 2-D surface.
        ''' </summary>
        Public Shared Function CalculateBitmapSize(width As Integer, height As Integer, depth As Integer, mipmapCount As Integer, format As Integer, type As Integer) As Integer
            Dim total As Integer = 0
            For level As Integer = 0 To mipmapCount
                Dim w As Integer = Math.Max(1, width >> level), h As Integer = Math.Max(1, height >> level)
                Select Case format
                    Case 14 : total += ((w + 3) \ 4) * ((h + 3) \ 4) * 8             ' DXT1
                    Case 15, 16 : total += ((w + 3) \ 4) * ((h + 3) \ 4) * 16        ' DXT3, DXT5
                    Case 3, 6, 8, 9 : total += w * h * 2
                    Case 10, 11 : total += w * h * 4
                    Case Else : total += w * h                                    ' A8, Y8, AY8, P8, A8 lightmap
                End Select
            Next
            Return If(type = 1, total * Math.Max(1, depth), total)
        End Function
    End Class
End Namespace
