' Builds an editor panel for one tag by creating a value control for each child field of the given
' Xpe layout, adding it to this control and storing the field index in the control's Tag property.
' The constructor then calls DisplayValues, which copies the tag's current values into those
' controls with UserDidIt cleared so the filling does not raise ValueChanged. Each control's
' ValueChanged goes to a handler that uses sender.Tag to find the field, writes the edited value
' back into nTag at that position and then calls nTag.Update. vControls runs parallel to
' Fields.Children and holds Nothing where a field gets no editor.
Imports Magic.Core
Imports System.Text
Imports System.IO

Public Class ctrTag

    ''' <summary>
    ''' The tag being edited. DisplayValues reads it by field position and every change handler
    ''' writes to it.
    ''' </summary>
    Dim nTag As Tag
    ''' <summary>
    ''' Field layout. The order of its Children gives the index shared by vControls, nTag and each
    ''' control's Tag.
    ''' </summary>
    Dim Fields As Xpe
    ''' <summary>
    ''' One slot per child field. It stays Nothing for types not listed below, for SmartString
    ''' outside ustr and str#, and for flag fields with no argument names.
    ''' </summary>
    Dim vControls() As Control

    ''' <summary>
    ''' Layout is suspended on this control and its designer children for the whole build. It is
    ''' resumed only after the values are shown, so the many additions and size changes lay out
    ''' once.
    ''' </summary>
    Public Sub New(ByVal vArray As Tag, ByVal vField As Xpe)
        InitializeComponent()
        Me.SuspendLayout()
        For i As Integer = 0 To Me.Controls.Count - 1
            Me.Controls(i).SuspendLayout()
        Next


        Fields = vField
        nTag = vArray
        ' Sized to the child count so that vControls(i) lines up with Fields.Children(i). With
        ' zero children the array is empty and none of the loops run.
        ReDim vControls(vField.Children.Length - 1)
        For i As Integer = 0 To vField.Children.Length - 1
            Select Case vField.Children(i).Type
                Case Xpe.FieldType.string, Xpe.FieldType.rgb32, Xpe.FieldType.argb32, Xpe.FieldType.tag32, Xpe.FieldType.integer32
                    Dim vValue As New ctrValue1
                    vValue.SuspendLayout()
                    vValue.lblName.Text = vField.Children(i).Name
                    AddHandler vValue.ValueChanged, AddressOf Value1Changed
                    vControls(i) = vValue
                Case Xpe.FieldType.SmartString
                    ' A SmartString gets an editor only when the tag's FourCC is ustr or str#. The
                    ' Unicode flag set here picks the encoding used later by DisplayValues and
                    ' Value1Changed.
                    If nTag.Xpe.FourCC = "ustr" Then
                        Dim vValue As New ctrValue1
                        vValue.SuspendLayout()
                        vValue.Unicode = True
                        vValue.lblName.Text = vField.Children(i).Name
                        AddHandler vValue.ValueChanged, AddressOf Value1Changed
                        vControls(i) = vValue
                    ElseIf nTag.Xpe.FourCC = "str#" Then
                        Dim vValue As New ctrValue1
                        vValue.SuspendLayout()
                        vValue.Unicode = False
                        vValue.lblName.Text = vField.Children(i).Name
                        AddHandler vValue.ValueChanged, AddressOf Value1Changed
                        vControls(i) = vValue
                    End If
                Case Xpe.FieldType.VectorXY, Xpe.FieldType.Point2D, Xpe.FieldType.Rectangle2D
                    Dim vValue As New ctrValue2
                    vValue.SuspendLayout()
                    vValue.lblName.Text = vField.Children(i).Name
                    AddHandler vValue.ValueChanged, AddressOf Value2Changed
                    vControls(i) = vValue
                Case Xpe.FieldType.VectorXYZ, Xpe.FieldType.Point3D, Xpe.FieldType.EulerXYZ
                    Dim vValue As New ctrValue3
                    vValue.SuspendLayout()
                    vValue.lblName.Text = vField.Children(i).Name
                    AddHandler vValue.ValueChanged, AddressOf Value3Changed
                    vControls(i) = vValue
                Case Xpe.FieldType.Reflexive
                    Dim nArray As Array
                    ' If the stored block array has entries, it is passed on as is. Otherwise a
                    ' default Reflexive value, built from the child field's own child count, is
                    ' given to ctrReflexive instead.
                    If nTag(vField.Children(i).Name).GetLength(0) > 0 Then
                        nArray = DirectCast(nTag(vField.Children(i).Name), Array)

                    Else
                        nArray = Xpe.DefaultValue(Xpe.FieldType.Reflexive, 0, vField.Children(i).Children.Count)
                    End If

                    Dim vValue As New ctrReflexive(nArray, vField.Children(i), nTag.Xpe.FourCC)
                    vControls(i) = vValue
                    AddHandler vValue.ValueChanged, AddressOf ReflexiveChanged
                Case Xpe.FieldType.LongFlags, Xpe.FieldType.WordFlags, Xpe.FieldType.ByteFlags
                    ' Flag fields with no argument names get no control and keep Nothing in their
                    ' slot.
                    If vField.Children(i).Arguments.Length > 0 Then
                        Dim vValue As New ctrFlags
                        vValue.lblName.Text = vField.Children(i).Name
                        AddHandler vValue.ValueChanged, AddressOf FlagChanged
                        vValue.cList.Items.AddRange(vField.Children(i).Arguments)
                        ' Height is capped at 157 for more than 10 names and is otherwise 15 per
                        ' name plus 7. For example, 4 names give 67, and 10 names also give 157,
                        ' so the cap meets the formula exactly.
                        If vField.Children(i).Arguments.Length > 10 Then
                            vValue.Height = 157
                        Else
                            vValue.Height = vField.Children(i).Arguments.Length * 15 + 7
                        End If
                        vControls(i) = vValue
                    End If
                Case Xpe.FieldType.RGBA128, Xpe.FieldType.ARGBA128, Xpe.FieldType.Bounds
                    Dim vValue As New ctrValue4
                    vValue.SuspendLayout()
                    vValue.lblName.Text = vField.Children(i).Name
                    AddHandler vValue.ValueChanged, AddressOf Value4Changed
                    vControls(i) = vValue
                Case Xpe.FieldType.Enumeration
                    Dim vValue As New ctrEnum
                    vValue.SuspendLayout()
                    vValue.lblName.Text = vField.Children(i).Name
                    vValue.EnumValue.Items.AddRange(vField.Children(i).Arguments)
                    AddHandler vValue.ValueChanged, AddressOf EnumChanged
                    vControls(i) = vValue
                Case Xpe.FieldType.Reference
                    Dim vValue As New ctrReference
                    vValue.SuspendLayout()
                    vValue.lblName.Text = vField.Children(i).Name
                    AddHandler vValue.ValueChanged, AddressOf ReferenceChanged
                    vControls(i) = vValue

            End Select
            ' This control grows by each editor's height plus 6. Tag = i is the link that every
            ' handler below uses to find its field and the position in nTag.
            If Not IsNothing(vControls(i)) Then
                Me.Controls.Add(vControls(i))
                Me.Height += vControls(i).Height + 6
                vControls(i).Tag = i
            End If
        Next

        ' Widens this control to the widest editor plus 9. An editor exactly as wide as the panel
        ' also triggers this: a width of 300 becomes 309.
        For i As Integer = 0 To vControls.Count - 1
            If Not IsNothing(vControls(i)) Then
                If vControls(i).Width < Me.Width Then

                Else
                    Me.Width = vControls(i).Width + 9
                End If
            End If
        Next

        DisplayValues()
        For i As Integer = 0 To Me.Controls.Count - 1
            Me.Controls(i).ResumeLayout()
        Next
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Reads nTag by position f, the same index as the field and its control. UserDidIt is set
    ''' False around each write so the resulting TextChanged events do not send the value straight
    ''' back into the tag.
    ''' </summary>
    Private Sub DisplayValues()
        For f As Integer = 0 To Fields.Children.Length - 1
            If Not IsNothing(vControls(f)) Then
                Select Case Fields.Children(f).Type
                    Case Xpe.FieldType.SmartString
                        If nTag.Xpe.FourCC = "ustr" Or nTag.Xpe.FourCC = "str#" Then
                            With DirectCast(vControls(f), ctrValue1)
                                .UserDidIt = False
                                If .Unicode Then
                                    ' Stored bytes are decoded as UTF-16 or ASCII, and null
                                    ' characters are trimmed from both ends. Value1Changed adds
                                    ' one null back when saving.
                                    .txtValue.Text = System.Text.Encoding.Unicode.GetString(nTag(f)).Trim(vbNullChar)
                                Else
                                    .txtValue.Text = System.Text.Encoding.ASCII.GetString(nTag(f)).Trim(vbNullChar)
                                End If
                                .UserDidIt = True
                            End With
                        End If
                    Case Xpe.FieldType.string, Xpe.FieldType.rgb32, Xpe.FieldType.argb32, Xpe.FieldType.tag32, Xpe.FieldType.integer32
                        With DirectCast(vControls(f), ctrValue1)
                            .UserDidIt = False
                            .txtValue.Text = nTag(f)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.VectorXY, Xpe.FieldType.Point2D, Xpe.FieldType.Rectangle2D
                        With DirectCast(vControls(f), ctrValue2)
                            .UserDidIt = False
                            ' Two-part types are stored as arrays whose elements 0 and 1 fill the
                            ' two boxes. The three- and four-part cases below work the same way.
                            .txtValue.Text = nTag(f)(0)
                            .txtValue2.Text = nTag(f)(1)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.VectorXYZ, Xpe.FieldType.Point3D, Xpe.FieldType.EulerXYZ
                        With DirectCast(vControls(f), ctrValue3)
                            .UserDidIt = False
                            .txtValue.Text = nTag(f)(0)
                            .txtValue2.Text = nTag(f)(1)
                            .txtValue3.Text = nTag(f)(2)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.Reflexive
                        With DirectCast(vControls(f), ctrReflexive)
                            ' The reflexive control receives the stored array directly; no
                            ' UserDidIt guard is used here.
                            .UpdateArray(nTag(f))
                        End With
                    Case Xpe.FieldType.LongFlags, Xpe.FieldType.WordFlags, Xpe.FieldType.ByteFlags
                        With DirectCast(vControls(f), ctrFlags)
                            ' The mask value is set first, and SetItems then presents it in the
                            ' list.
                            .bMask.Value = nTag(f)
                            .SetItems()
                        End With

                    Case Xpe.FieldType.RGBA128, Xpe.FieldType.ARGBA128, Xpe.FieldType.Bounds
                        With DirectCast(vControls(f), ctrValue4)
                            .UserDidIt = False
                            .txtValue.Text = nTag(f)(0)
                            .txtValue2.Text = nTag(f)(1)
                            .txtValue3.Text = nTag(f)(2)
                            .txtValue4.Text = nTag(f)(3)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.Enumeration
                        With DirectCast(vControls(f), ctrEnum)
                            .UserDidIt = False
                            ' The stored enumeration value is used directly as the list position.
                            .EnumValue.SelectedIndex = nTag(f)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.Reference
                        With DirectCast(vControls(f), ctrReference)
                            .UserDidIt = False
                            ' A negative index means no reference and shows an empty box.
                            ' Otherwise the library entry's name is shown without the Xbox tag
                            ' folder prefix and with its extension, as Open reads it.
                            If nTag(f) > -1 Then
                                .txtTag.Text = magicMap.Library(nTag(f)).Name.Replace(appSettings.XboxTagFolder + "\", "") + "." + magicMap.Library(nTag(f)).Xpe.Extension
                            Else
                                .txtTag.Text = ""
                            End If
                            .UserDidIt = True
                        End With


                End Select
            End If
        Next
    End Sub


    ''' <summary>
    ''' sender.Tag gives the field index. For SmartString the text is re-encoded with one trailing
    ''' null, so "ab" becomes 3 ASCII bytes or 6 UTF-16 bytes. Every other type stores the text as
    ''' typed.
    ''' </summary>
    Sub Value1Changed(ByVal sender As ctrValue1)
        Select Case Fields.Children(sender.Tag).Type
            Case Xpe.FieldType.SmartString
                If nTag.Xpe.FourCC = "ustr" Or nTag.Xpe.FourCC = "str#" Then
                    If sender.Unicode Then
                        nTag(sender.Tag) = System.Text.Encoding.Unicode.GetBytes(sender.txtValue.Text + vbNullChar)
                    Else
                        nTag(sender.Tag) = System.Text.Encoding.ASCII.GetBytes(sender.txtValue.Text + vbNullChar)
                    End If
                End If
            Case Else
                nTag(sender.Tag) = sender.txtValue.Text
        End Select
        ' Each handler ends with Update after its write, so every edit is followed by a call on
        ' the tag.
        nTag.Update()
    End Sub

    Sub Value2Changed(ByVal sender As ctrValue2)
        Dim nArray As Array
        ' The current array is fetched, its elements are overwritten from the boxes, and it is
        ' assigned back through the indexer before Update. Value3Changed and Value4Changed follow
        ' the same steps with three and four elements.
        nArray = nTag(sender.Tag)
        nArray(0) = sender.txtValue.Text
        nArray(1) = sender.txtValue2.Text
        nTag(sender.Tag) = nArray
        nTag.Update()
    End Sub

    Sub Value3Changed(ByVal sender As ctrValue3)
        Dim nArray As Array
        nArray = nTag(sender.Tag)
        nArray(0) = sender.txtValue.Text
        nArray(1) = sender.txtValue2.Text
        nArray(2) = sender.txtValue3.Text
        nTag(sender.Tag) = nArray
        nTag.Update()
    End Sub


    Sub Value4Changed(ByVal sender As ctrValue4)
        Dim nArray As Array
        nArray = nTag(sender.Tag)
        nArray(0) = sender.txtValue.Text
        nArray(1) = sender.txtValue2.Text
        nArray(2) = sender.txtValue3.Text
        nArray(3) = sender.txtValue4.Text
        nTag(sender.Tag) = nArray
        nTag.Update()
    End Sub

    Sub EnumChanged(ByVal sender As ctrEnum)
        ' Stores the selected list position, which mirrors how DisplayValues uses the stored value
        ' as SelectedIndex.
        nTag(sender.Tag) = sender.EnumValue.SelectedIndex
        nTag.Update()
    End Sub

    Sub FlagChanged(ByVal sender As ctrFlags)
        ' Stores the whole bit mask as one value.
        nTag(sender.Tag) = sender.bMask.Value
        nTag.Update()
    End Sub

    ''' <summary>
    ''' Text without an extension is ignored, so the tag is left unchanged until one is typed. For
    ''' "a\b.weapon", the name becomes "a\b" and "weapon" is mapped to a FourCC through
    ''' cxpe.FromExtension. GetDependencyTag then turns the name and FourCC into the value that is
    ''' stored.
    ''' </summary>
    Sub ReferenceChanged(ByVal sender As ctrReference)

        Dim vTag(1) As String
        If Path.GetExtension(sender.txtTag.Text) = String.Empty Then Exit Sub
        vTag(0) = sender.txtTag.Text.Replace(Path.GetExtension(sender.txtTag.Text), "")
        vTag(1) = cxpe.FromExtension(Path.GetExtension(sender.txtTag.Text).Replace(".", "")).FourCC
        nTag(sender.Tag) = magicMap.Library.GetDependencyTag(vTag(0), vTag(1), appSettings.XboxTagFolder, appSettings.CETagFolder)
        nTag.Update()
    End Sub

    Sub ReflexiveChanged(ByVal sender As ctrReflexive)
        ' The control's whole ValuesArray replaces the stored array.
        nTag(sender.Tag) = sender.ValuesArray
        nTag.Update()
    End Sub
End Class
