' Stand-in for the SlimDX library (managed DirectX): DirectInput's keyboard and mouse, reporting the
' real keys, buttons and motion of the window through Windows Forms.
Namespace DirectInput
    <Flags> Public Enum CooperativeLevel
        Nonexclusive = 2 : Foreground = 4
    End Enum

    Public Enum Key
        A = 0 : D = 1 : F = 2 : R = 3 : S = 4 : W = 5 : D1 = 6 : Grave = 7 : Space = 8 : F1 = 9 : Home = 10 : Insert = 11 : Delete = 12
        PageUp = 13 : PageDown = 14 : LeftArrow = 15 : RightArrow = 16 : UpArrow = 17 : DownArrow = 18 
        LeftShift = 19 : RightShift = 20 : LeftControl = 21 : RightControl = 22 : NumberPadPlus = 23 : NumberPadMinus = 24
    End Enum

    Public Class DirectInput
        Inherits ComObject
    End Class

    Public Class KeyboardState
        Private ReadOnly pressed As HashSet(Of Key)

        Friend Sub New(pressed As IEnumerable(Of Key))
            Me.pressed = New HashSet(Of Key)(pressed)
        End Sub

        Public Function IsPressed(key As Key) As Boolean
            Return pressed.Contains(key)
        End Function
    End Class

    Public Class Keyboard
        Inherits ComObject
        Implements IMessageFilter

        Private ReadOnly held As New HashSet(Of Key)

        ''' <summary>
        ''' The DirectInput argument is ignored in this stub, whereas SlimDX creates the keyboard
        ''' device from it.
        ''' </summary>
        Public Sub New(input As DirectInput)
        End Sub

        ''' <summary>Follows every key press and release that reaches the program's windows, whatever has the focus,
        ''' before Windows Forms dispatches it; every key counts as released when the control's form loses the focus.</summary>
        Public Sub SetCooperativeLevel(control As Control, flags As CooperativeLevel)
            Dim form As Form = If(TryCast(control, Form), control?.FindForm())
            If form Is Nothing Then Return
            Application.AddMessageFilter(Me)
            AddHandler form.Deactivate, Sub(sender, e) held.Clear()
        End Sub

        ''' <summary>WM_KEYDOWN, WM_KEYUP and their WM_SYS forms, whose WParam is the key's code; each goes on as usual.</summary>
        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg = &H100 OrElse m.Msg = &H104 Then Track(CType(m.WParam.ToInt32(), Keys), True)
            If m.Msg = &H101 OrElse m.Msg = &H105 Then Track(CType(m.WParam.ToInt32(), Keys), False)
            Return False
        End Function

        Private Sub Track(code As Keys, down As Boolean)
            Dim k As Key
            Select Case code
                Case Keys.ShiftKey, Keys.LShiftKey : k = Key.LeftShift
                Case Keys.RShiftKey : k = Key.RightShift
                Case Keys.ControlKey, Keys.LControlKey : k = Key.LeftControl
                Case Keys.RControlKey : k = Key.RightControl
                Case Keys.Oemtilde : k = Key.Grave
                Case Keys.Add : k = Key.NumberPadPlus
                Case Keys.Subtract : k = Key.NumberPadMinus
                Case Keys.PageUp : k = Key.PageUp
                Case Keys.PageDown : k = Key.PageDown
                Case Keys.Left : k = Key.LeftArrow
                Case Keys.Right : k = Key.RightArrow
                Case Keys.Up : k = Key.UpArrow
                Case Keys.Down : k = Key.DownArrow
                Case Else
                    If Not [Enum].IsDefined(GetType(Key), code.ToString()) Then Return
                    k = [Enum].Parse(GetType(Key), code.ToString())
            End Select
            If down Then held.Add(k) Else held.Remove(k)
        End Sub

        ''' <summary>
        ''' Does nothing in this stub, so GetCurrentState reports keys whether or not Acquire was
        ''' called, whereas SlimDX acquires the device here.
        ''' </summary>
        Public Sub Acquire()
        End Sub

        Public Function GetCurrentState() As KeyboardState
            Return New KeyboardState(held)
        End Function
    End Class

    Public Class MouseState
        Private ReadOnly buttons As Boolean()
        Public ReadOnly Property X As Integer
        Public ReadOnly Property Y As Integer

        Friend Sub New(x As Integer, y As Integer, buttons As Boolean())
            Me.X = x : Me.Y = y : Me.buttons = buttons
        End Sub

        ''' <summary>Left, right, middle, then the two extra buttons.</summary>
        Public Function GetButtons() As Boolean()
            Return buttons
        End Function
    End Class

    Public Class Mouse
        Inherits ComObject

        Private last As Point = Control.MousePosition

        Public Sub New(input As DirectInput)
        End Sub

        ''' <summary>
        ''' Both arguments are ignored in this stub, unlike SlimDX, which applies the cooperative
        ''' level to the mouse device for that window.
        ''' </summary>
        Public Sub SetCooperativeLevel(control As Control, flags As CooperativeLevel)
        End Sub

        Public Sub Acquire()
        End Sub

        ''' <summary>The motion since the previous poll and the buttons held now.</summary>
        Public Function GetCurrentState() As MouseState
            Dim now As Point = Control.MousePosition, b As MouseButtons = Control.MouseButtons
            Dim state As New MouseState(now.X - last.X, now.Y - last.Y, {(b And MouseButtons.Left) <> 0, (b And MouseButtons.Right) <> 0,
                                        (b And MouseButtons.Middle) <> 0, (b And MouseButtons.XButton1) <> 0, (b And MouseButtons.XButton2) <> 0})
            last = now
            Return state
        End Function
    End Class
End Namespace
