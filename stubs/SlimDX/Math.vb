' Stand-in for the SlimDX library (managed DirectX): the 3-D math the program uses, computed for
' real with the D3DX conventions (row vectors, row-major matrices, translation in M41..M43).
Public Structure Vector2
    Public X, Y As Single

    Public Sub New(x As Single, y As Single)
        Me.X = x : Me.Y = y
    End Sub
End Structure

Public Structure Vector3
    Public X, Y, Z As Single

    Public Sub New(x As Single, y As Single, z As Single)
        Me.X = x : Me.Y = y : Me.Z = z
    End Sub

    Public Shared ReadOnly Property Zero As Vector3
        Get
            Return New Vector3(0, 0, 0)
        End Get
    End Property

    Public Shared Function Add(left As Vector3, right As Vector3) As Vector3
        Return New Vector3(left.X + right.X, left.Y + right.Y, left.Z + right.Z)
    End Function

    Public Shared Operator +(left As Vector3, right As Vector3) As Vector3
        Return Add(left, right)
    End Operator

    Public Shared Function Subtract(left As Vector3, right As Vector3) As Vector3
        Return New Vector3(left.X - right.X, left.Y - right.Y, left.Z - right.Z)
    End Function

    Public Shared Function Multiply(value As Vector3, scale As Single) As Vector3
        Return New Vector3(value.X * scale, value.Y * scale, value.Z * scale)
    End Function

    Public Shared Function Dot(left As Vector3, right As Vector3) As Single
        Return left.X * right.X + left.Y * right.Y + left.Z * right.Z
    End Function

    Friend Shared Function Cross(left As Vector3, right As Vector3) As Vector3
        Return New Vector3(left.Y * right.Z - left.Z * right.Y, left.Z * right.X - left.X * right.Z, left.X * right.Y - left.Y * right.X)
    End Function

    ''' <summary>A zero vector stays zero, as in D3DX.</summary>
    Friend Shared Function Normalize(value As Vector3) As Vector3
        Dim length As Double = Math.Sqrt(Dot(value, value))
        Return If(length = 0, Zero, Multiply(value, CSng(1 / length)))
    End Function

    Public Shared Function CatmullRom(value1 As Vector3, value2 As Vector3, value3 As Vector3, value4 As Vector3, amount As Single) As Vector3
        Return New Vector3(Spline(value1.X, value2.X, value3.X, value4.X, amount), Spline(value1.Y, value2.Y, value3.Y, value4.Y, amount), Spline(value1.Z, value2.Z, value3.Z, value4.Z, amount))
    End Function

    Private Shared Function Spline(a As Single, b As Single, c As Single, d As Single, t As Single) As Single
        Return 0.5F * (2 * b + (c - a) * t + (2 * a - 5 * b + 4 * c - d) * t * t + (3 * b - a - 3 * c + d) * t * t * t)
    End Function

    ''' <summary>Screen point (pixels, depth between minZ and maxZ) back to the space the matrix maps from.
    ''' Worked in Double: with a far plane 10^7 times the near one, depth needs every bit.</summary>
    Public Shared Function Unproject(vector As Vector3, x As Single, y As Single, width As Single, height As Single, minZ As Single, maxZ As Single, worldViewProjection As Matrix) As Vector3
        Dim inverse As Double(,) = Matrix.Invert(worldViewProjection.ToArray())
        Dim p As Double() = {CDbl(vector.X - x) / width * 2 - 1, 1 - CDbl(vector.Y - y) / height * 2, CDbl(vector.Z - minZ) / (maxZ - minZ), 1}
        Dim r(3) As Double
        For j As Integer = 0 To 3
            For k As Integer = 0 To 3
                r(j) += p(k) * inverse(k, j)
            Next
        Next
        Return New Vector3(r(0) / r(3), r(1) / r(3), r(2) / r(3))
    End Function
End Structure

Public Structure Vector4
    Public X, Y, Z, W As Single

    Public Sub New(x As Single, y As Single, z As Single, w As Single)
        Me.X = x : Me.Y = y : Me.Z = z : Me.W = w
    End Sub
End Structure

Public Structure Color4
    Public Red, Green, Blue, Alpha As Single

    Public Sub New(alpha As Single, red As Single, green As Single, blue As Single)
        Me.Alpha = alpha : Me.Red = red : Me.Green = green : Me.Blue = blue
    End Sub

    Public Sub New(color As Color)
        Me.New(color.A / 255.0F, color.R / 255.0F, color.G / 255.0F, color.B / 255.0F)
    End Sub

    Public Shared Widening Operator CType(color As Color) As Color4
        Return New Color4(color)
    End Operator
End Structure

Public Structure Ray
    Public Position, Direction As Vector3

    Public Sub New(position As Vector3, direction As Vector3)
        Me.Position = position : Me.Direction = direction
    End Sub
End Structure

Public Structure Matrix
    Public M11, M12, M13, M14, M21, M22, M23, M24, M31, M32, M33, M34, M41, M42, M43, M44 As Single

    Public Shared ReadOnly Property Identity As Matrix
        Get
            Return New Matrix With {.M11 = 1, .M22 = 1, .M33 = 1, .M44 = 1}
        End Get
    End Property

    Friend Function ToArray() As Double(,)
        Return New Double(,) {{M11, M12, M13, M14}, {M21, M22, M23, M24}, {M31, M32, M33, M34}, {M41, M42, M43, M44}}
    End Function

    Private Shared Function FromArray(a As Double(,)) As Matrix
        Return New Matrix With {.M11 = a(0, 0), .M12 = a(0, 1), .M13 = a(0, 2), .M14 = a(0, 3), .M21 = a(1, 0), .M22 = a(1, 1), .M23 = a(1, 2), .M24 = a(1, 3),
                                .M31 = a(2, 0), .M32 = a(2, 1), .M33 = a(2, 2), .M34 = a(2, 3), .M41 = a(3, 0), .M42 = a(3, 1), .M43 = a(3, 2), .M44 = a(3, 3)}
    End Function

    Public Shared Function Multiply(left As Matrix, right As Matrix) As Matrix
        ' Products are summed in Double and rounded once to Single, so results can differ in the
        ' last bits from SlimDX, which multiplies in Single.
        Dim a As Double(,) = left.ToArray(), b As Double(,) = right.ToArray(), c(3, 3) As Double
        For i As Integer = 0 To 3
            For j As Integer = 0 To 3
                For k As Integer = 0 To 3
                    c(i, j) += a(i, k) * b(k, j)
                Next
            Next
        Next
        Return FromArray(c)
    End Function

    Public Shared Operator *(left As Matrix, right As Matrix) As Matrix
        Return Multiply(left, right)
    End Operator

    ''' <summary>Gauss-Jordan inverse; a singular matrix gives the zero matrix, as SlimDX does.</summary>
    Friend Shared Function Invert(a As Double(,)) As Double(,)
        Dim r As Double(,) = Identity.ToArray()
        For c As Integer = 0 To 3
            Dim p As Integer = c
            For i As Integer = c + 1 To 3
                If Math.Abs(a(i, c)) > Math.Abs(a(p, c)) Then p = i
            Next
            If a(p, c) = 0 Then Return New Double(3, 3) {}
            For j As Integer = 0 To 3
                Dim t As Double = a(c, j) : a(c, j) = a(p, j) : a(p, j) = t
                t = r(c, j) : r(c, j) = r(p, j) : r(p, j) = t
            Next
            Dim d As Double = a(c, c)
            For j As Integer = 0 To 3
                a(c, j) /= d : r(c, j) /= d
            Next
            For i As Integer = 0 To 3
                Dim f As Double = a(i, c)
                If i <> c Then
                    For j As Integer = 0 To 3
                        a(i, j) -= f * a(c, j) : r(i, j) -= f * r(c, j)
                    Next
                End If
            Next
        Next
        Return r
    End Function

    Public Shared Function Translation(amount As Vector3) As Matrix
        Dim m As Matrix = Identity
        m.M41 = amount.X : m.M42 = amount.Y : m.M43 = amount.Z
        Return m
    End Function

    Public Shared Function Scaling(x As Single, y As Single, z As Single) As Matrix
        Return New Matrix With {.M11 = x, .M22 = y, .M33 = z, .M44 = 1}
    End Function

    ''' <summary>Roll about Z, then pitch about X, then yaw about Y.</summary>
    Public Shared Function RotationYawPitchRoll(yaw As Single, pitch As Single, roll As Single) As Matrix
        ' The trigonometry is done in Double and only the finished entries are rounded to Single,
        ' unlike SlimDX, which works in Single throughout.
        Dim cy As Double = Math.Cos(yaw), sy As Double = Math.Sin(yaw), cp As Double = Math.Cos(pitch), sp As Double = Math.Sin(pitch)
        Dim cr As Double = Math.Cos(roll), sr As Double = Math.Sin(roll)
        Return FromArray(New Double(,) {{cr * cy + sr * sp * sy, sr * cp, sr * sp * cy - cr * sy, 0}, {cr * sp * sy - sr * cy, cr * cp, sr * sy + cr * sp * cy, 0},
                                        {cp * sy, -sp, cp * cy, 0}, {0, 0, 0, 1}})
    End Function

    Public Shared Function LookAtRH(eye As Vector3, target As Vector3, up As Vector3) As Matrix
        Dim z As Vector3 = Vector3.Normalize(Vector3.Subtract(eye, target))
        Dim x As Vector3 = Vector3.Normalize(Vector3.Cross(up, z))
        Dim y As Vector3 = Vector3.Cross(z, x)
        Return New Matrix With {.M11 = x.X, .M12 = y.X, .M13 = z.X, .M21 = x.Y, .M22 = y.Y, .M23 = z.Y, .M31 = x.Z, .M32 = y.Z, .M33 = z.Z,
                                .M41 = -Vector3.Dot(x, eye), .M42 = -Vector3.Dot(y, eye), .M43 = -Vector3.Dot(z, eye), .M44 = 1}
    End Function

    Public Shared Function PerspectiveFovRH(fov As Single, aspect As Single, znear As Single, zfar As Single) As Matrix
        Dim h As Double = 1 / Math.Tan(fov / 2)
        Return New Matrix With {.M11 = h / aspect, .M22 = h, .M33 = zfar / (znear - zfar), .M34 = -1, .M43 = znear * zfar / (znear - zfar)}
    End Function
End Structure
