' Moves a free-flying camera in a Z-up world and builds its SlimDX view and projection matrices;
' it can also fly along a looping keyframe path. In manual mode, Look sets the look vector Angle,
' Move steps Position along it and sets Update, and View aims from Position toward Position plus
' Angle. Path mode needs SetPosition before UpdateCamera. Each UpdateCamera call advances a
' Catmull-Rom blend over four keyframes and stores the position and rotation that the interpolated
' views read.
Imports SlimDX

Public Class PitchedCamera
    ''' <summary>
    ''' Move matches single values only, so a combined value such as Left Or Forward (5) moves
    ''' nothing.
    ''' </summary>
    Public Enum MoveDirection As Integer
        Left = 1
        Right = 2
        Forward = 4
        Backward = 8
        Up = 16
        Down = 32
    End Enum

    Friend Speed As Single = 5
    Friend Pitched As Boolean = True
    Friend Position As Vector3
    Friend Angle As Vector3
    Friend Update As Boolean = False

    ''' <summary>
    ''' Cycles 1, 5, 20, 40, 80, 160, 320, 640, then back to 1; any other value resets to 1.
    ''' </summary>
    Public Sub CycleSpeed()
        Select Case Speed
            Case 1
                Speed = 5
            Case 5
                Speed = 20
            Case 20
                Speed = 40
            Case 40
                Speed = 80
            Case 80
                Speed = 160
            Case 160
                Speed = 320
            Case 320
                Speed = 640
            Case 640
                Speed = 1
            Case Else
                Speed = 1
        End Select
    End Sub

    Public Function vDistance(ByVal v As Vector3) As Double
        Return Math.Sqrt((v.X - Position.X) * (v.X - Position.X) + (v.Y - Position.Y) * (v.Y - Position.Y) + (v.Z - Position.Z) * (v.Z - Position.Z))
    End Function

    ''' <summary>
    ''' Step length is Speed times Constant, scaled by Angle's components, so a longer Angle moves
    ''' farther. With the defaults, Speed 5 and Constant 0.04 give a scale of 0.2.
    ''' </summary>
    Public Sub Move(ByVal Direction As MoveDirection, Optional ByVal Constant As Single = 0.04)
        Select Case Direction
            Case MoveDirection.Forward
                Position.X += Speed * Constant * Angle.X
                Position.Y += Speed * Constant * Angle.Y
                ' When Pitched is false, forward and backward motion stays level and Z is left
                ' unchanged.
                If Pitched Then Position.Z += Speed * Constant * Angle.Z

            Case MoveDirection.Backward
                Position.X -= Speed * Constant * Angle.X
                Position.Y -= Speed * Constant * Angle.Y
                If Pitched Then Position.Z -= Speed * Constant * Angle.Z

            ' Strafing uses (Angle.Y, -Angle.X), which is Angle turned a quarter turn in the XY
            ' plane. With the defaults, Angle (1,0,0) moves Y by -0.2.
            Case MoveDirection.Right
                Position.X += Speed * Constant * Angle.Y
                Position.Y -= Speed * Constant * Angle.X

            Case MoveDirection.Left
                Position.X -= Speed * Constant * Angle.Y
                Position.Y += Speed * Constant * Angle.X

            Case MoveDirection.Up
                Position.Z += Speed * Constant

            Case MoveDirection.Down
                Position.Z -= Speed * Constant
        End Select

        Update = True
    End Sub

    Public Sub Look(ByRef ScreenVector As Vector3)
        Angle.X = ScreenVector.X
        Angle.Y = ScreenVector.Y
        ' Z is lowered by a fixed pi/4, so the stored look vector points below the supplied one.
        Angle.Z = ScreenVector.Z - (Math.PI / 4)
    End Sub

    Public ReadOnly Property View() As Matrix
        Get
            ' The target is Position plus Angle and Z is the up axis, so only Angle's direction
            ' affects the view.
            Return Matrix.LookAtRH(Position, New Vector3(Position.X + Angle.X, Position.Y + Angle.Y, Position.Z + Angle.Z), New Vector3(0.0!, 0.0!, 1.0!))
        End Get
    End Property

    Public ReadOnly Property World() As Matrix
        Get
            Return Matrix.Identity
        End Get
    End Property

    Public ReadOnly Property Projection() As Matrix
        Get
            ' 45 degree field of view, viewport aspect ratio, near plane 0.1 and far plane
            ' 1,000,000.
            Return Matrix.PerspectiveFovRH(Math.PI / 4, CSng(xDevice.Viewport.Width / xDevice.Viewport.Height), 0.1, 1000000.0!)
        End Get
    End Property
#Region "Keyframe Interpolation"
    Public Positions() As Vector3
    Public Rotations() As Vector3

    Public Indices() As Integer = {0, 1, 2, 3}
    Public Interpolate As Boolean
    Private Interpolator As Single = 0

    Dim currentPosition As Vector3, currentRotation As Vector3
    Dim CurrentVector As Integer = 0

    ''' <summary>
    ''' An empty pos leaves the current path in place.
    ''' </summary>
    Public Sub SetPosition(ByVal pos() As Vector3, ByVal rot() As Vector3)
        If (pos.Length > 0) Then
            Positions = pos
            Rotations = rot
            CurrentVector = 0
            Interpolator = 0
            Indices = New Integer() {0, 1, 2, 3}
        End If
    End Sub

    ''' <summary>
    ''' Needs Positions and Rotations with at least four entries each; the segment index and blend
    ''' restart when a new path is set.
    ''' </summary>
    Public Sub UpdateCamera()
        currentPosition = Vector3.CatmullRom(Positions(Indices(0)), Positions(Indices(1)), Positions(Indices(2)), Positions(Indices(3)), Interpolator)
        currentRotation = Vector3.CatmullRom(Rotations(Indices(0)), Rotations(Indices(1)), Rotations(Indices(2)), Rotations(Indices(3)), Interpolator)

        ' At 0.01 per call, a segment takes about 100 calls before the window of four keyframes
        ' moves one step.
        Interpolator += 0.01
        If (Interpolator >= 1) Then
            If CurrentVector < Positions.Length - 1 Then
                CurrentVector += 1
            Else
                CurrentVector = 0
            End If
            ' Indices wrap by Length, e.g. Length 5 and CurrentVector 3 give 3, 4, 0, 1.
            For i As Integer = 0 To 3
                ' Indices are bounded by Positions.Length alone, so Rotations needs at least as
                ' many entries as Positions.
                If (CurrentVector + i < Positions.Length) Then
                    Indices(i) = CurrentVector + i
                Else
                    Indices(i) = CInt(CurrentVector + i - Positions.Length)
                End If
            Next
            Interpolator = 0
        End If
    End Sub

    Public ReadOnly Property InterpolatedView2() As Matrix
        Get
            ' Aims at the origin from the interpolated position, with currentRotation's yaw, pitch
            ' and roll applied first.
            Return Matrix.Multiply(Matrix.RotationYawPitchRoll(currentRotation.X, currentRotation.Y, currentRotation.Z), Matrix.LookAtRH(currentPosition, New Vector3(0.0!, 0.0!, 0.0!), New Vector3(0.0!, 0.0!, 1.0!)))
        End Get
    End Property

    Public ReadOnly Property InterpolatedView() As Matrix
        Get
            Return Matrix.Multiply(Matrix.LookAtRH(currentPosition, Vector3.Add(currentPosition, currentRotation), New Vector3(0.0!, 0.0!, 1.0!)), Matrix.RotationYawPitchRoll(currentRotation.X, currentRotation.Y, currentRotation.Z))
        End Get
    End Property

    Default Public ReadOnly Property PosRot(ByVal Index As Integer) As Matrix
        Get
            ' Scales by 0.01, then rotates with Y as yaw, Z as pitch and X as roll, then moves to
            ' keyframe Index.
            Return Matrix.Multiply(Matrix.Scaling(0.01, 0.01, 0.01), Matrix.Multiply(Matrix.RotationYawPitchRoll(Rotations(Index).Y, Rotations(Index).Z, Rotations(Index).X), Matrix.Translation(Positions(Index))))
        End Get
    End Property

    Public ReadOnly Property InterpolatedProjection() As Matrix
        Get

        End Get
    End Property
#End Region
End Class
