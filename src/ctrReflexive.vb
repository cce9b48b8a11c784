' Builds an editor for one reflexive (repeating block) field: the constructor creates one child
' editor per child field, choosing the control kind from the field type, and nests another
' ctrReflexive for each reflexive child. ValuesArray is a two-dimensional array indexed by row and
' child index, and each child control's Tag holds its child index so the change handlers write
' back to the right column of the selected row. Choosing a row in cmbBlockIndex copies that row's
' values into the controls. Edits flow back through the handlers, which then raise this control's
' own ValueChanged so an enclosing block can store the updated array. Add, delete and paste
' replace ValuesArray and rebuild the row labels.
Imports Magic
Imports Magic.Core

Public Class ctrReflexive
    ''' <summary>
    ''' Starts False, so the first click of btnCollapse collapses the control.
    ''' </summary>
    Dim Collapsed As Boolean = False
    ''' <summary>
    ''' Height used while collapsed, the same 32 the constructor starts from before adding child
    ''' heights.
    ''' </summary>
    Dim CollapsedHeight As Integer = 32
    ''' <summary>
    ''' Set by FinalizeHeight once all child controls are added, and restored on expand.
    ''' </summary>
    Dim ExpandedHeight As Integer = 0

    ''' <summary>
    ''' Public so a parent's ReflexiveChanged can read it after this control raises ValueChanged. It
    ''' is reassigned wholesale by UpdateArray, add, delete and paste.
    ''' </summary>
    Public ValuesArray As Array

    Private Fields As Xpe.Field
    ''' <summary>
    ''' One slot per child field, indexed like the second dimension of ValuesArray. Slots stay
    ''' Nothing for field types with no editor, so every loop over it checks for Nothing first.
    ''' </summary>
    Private vControls() As Control

    ''' <summary>
    ''' Tag type passed down to nested blocks. It decides whether UnicodeString fields get an editor
    ''' and which encoding they use.
    ''' </summary>
    Private FourCC As String

    ''' <summary>
    ''' Toggles state: collapsing turns AutoSize off and forces 32 pixels, while expanding turns
    ''' AutoSize back on and restores the recorded height. AutoSize is set from the old value of
    ''' Collapsed before it is flipped at the end.
    ''' </summary>
    Private Sub tsbCollapse_Click(sender As Object, e As EventArgs) Handles btnCollapse.Click
        Me.AutoSize = Collapsed
        If Collapsed Then
            Me.btnCollapse.BackgroundImage = My.Resources.Collapse_large
            Me.Height = ExpandedHeight
        Else
            Me.btnCollapse.BackgroundImage = My.Resources.Expand_large
            Me.Height = CollapsedHeight
        End If
        Collapsed = Not Collapsed

    End Sub

    ''' <summary>
    ''' Must run after every child control has been added, otherwise expanding would restore a
    ''' partial height.
    ''' </summary>
    Sub FinalizeHeight()
        ExpandedHeight = Me.Height
    End Sub

    ''' <summary>
    ''' Raised after every write into ValuesArray. The sender is this control, so a listener reads
    ''' the new data from its ValuesArray.
    ''' </summary>
    Public Event ValueChanged(sender As ctrReflexive)


    Public Sub New(vArray As Array, vField As Xpe.Field, TagType As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Height = 32
        ' Layout is suspended on both this control and the panel while many children are added,
        ' and resumed at the end of the constructor.
        Me.SuspendLayout()

        Me.pnlControls.SuspendLayout()

        Dim tt As New ToolTip
        tt.SetToolTip(Me.btnAddChunk, "Add Chunk")
        tt.SetToolTip(Me.btnDeleteChunk, "Delete Chunk")
        tt.SetToolTip(Me.btnCopy, "Copy Chunk")
        tt.SetToolTip(Me.btnPaste, "Paste Chunk")

        Fields = vField
        ValuesArray = vArray
        FourCC = TagType

        Me.lblName.Text = Fields.Name


        ' Sized to the child count, e.g. 5 children give indices 0 to 4.
        ReDim vControls(Fields.Children.Length - 1)


        For x As Integer = 0 To Fields.Children.Length - 1
            ' The field type picks the editor. ctrValue1 to ctrValue4 differ by how many text
            ' boxes they show, matching the element counts read in
            ' tscBlockIndex_SelectedIndexChanged.
            Select Case Fields.Children(x).Type
                Case Xpe.FieldType.Int8, Xpe.FieldType.Int16, Xpe.FieldType.Int32, Xpe.FieldType.Float, Xpe.FieldType.Long
                    Dim newvcontrol As New ctrValue1
                    newvcontrol.lblName.Text = Fields.Children(x).Name
                    AddHandler newvcontrol.ValueChanged, AddressOf Value1Changed
                    vControls(x) = newvcontrol
                Case Xpe.FieldType.DWord, Xpe.FieldType.QWord, Xpe.FieldType.ShortFloat2Vector
                    Dim newvcontrol As New ctrValue2
                    newvcontrol.lblName.Text = Fields.Children(x).Name
                    AddHandler newvcontrol.ValueChanged, AddressOf Value2Changed
                    vControls(x) = newvcontrol
                Case Xpe.FieldType.FloatA, Xpe.FieldType.Float3Vector, Xpe.FieldType.Int32ShortFloat
                    Dim newvcontrol As New ctrValue3
                    newvcontrol.lblName.Text = Fields.Children(x).Name
                    AddHandler newvcontrol.ValueChanged, AddressOf Value3Changed
                    vControls(x) = newvcontrol
                Case Xpe.FieldType.Reflexive
                    Dim newArray As Array
                    ' A nested block is built from row 0's cell when rows exist, else from a
                    ' default reflexive value. Later row changes feed it through UpdateArray.
                    If vArray.GetLength(0) > 0 Then newArray = vArray(0, x) Else newArray = Xpe.DefaultValue(Xpe.FieldType.Reflexive, 0, vField.Children.Count)
                    ' Recursion: the nested constructor builds its own children the same way and
                    ' inherits FourCC.
                    Dim newvcontrol As New ctrReflexive(newArray, Me.Fields.Children(x), FourCC)
                    vControls(x) = newvcontrol
                    AddHandler newvcontrol.ValueChanged, AddressOf ReflexiveChanged
                Case Xpe.FieldType.Reference
                    Dim newvcontrol As New ctrReference
                    newvcontrol.SuspendLayout()
                    newvcontrol.lblName.Text = vField.Children(x).Name
                    AddHandler newvcontrol.ValueChanged, AddressOf ReferenceChanged
                    vControls(x) = newvcontrol
                Case Xpe.FieldType.UnicodeString
                    ' Only "ustr" (UTF-16) and "str#" (ASCII) get a string editor. Any other tag
                    ' type leaves the slot Nothing, and the field is not shown.
                    If FourCC = "ustr" Then
                        Dim newvcontrol As New ctrValue1

                        newvcontrol.SuspendLayout()
                        newvcontrol.Unicode = True
                        newvcontrol.lblName.Text = vField.Children(x).Name
                        AddHandler newvcontrol.ValueChanged, AddressOf Value1Changed
                        vControls(x) = newvcontrol
                    ElseIf FourCC = "str#" Then
                        Dim newvcontrol As New ctrValue1
                        newvcontrol.SuspendLayout()

                        newvcontrol.Unicode = False
                        newvcontrol.lblName.Text = vField.Children(x).Name
                        AddHandler newvcontrol.ValueChanged, AddressOf Value1Changed
                        vControls(x) = newvcontrol
                    End If
                Case Xpe.FieldType.ByteFlags, Xpe.FieldType.WordFlags, Xpe.FieldType.DWordFlags
                    ' A flags field with no argument names gets no editor.
                    If vField.Children(x).Arguments.Length > 0 Then
                        Dim newvcontrol As New ctrFlags
                        newvcontrol.lblName.Text = vField.Children(x).Name
                        AddHandler newvcontrol.ValueChanged, AddressOf FlagChanged
                        newvcontrol.cList.Items.AddRange(vField.Children(x).Arguments)
                        ' Height grows 15 pixels per flag name plus 7, capped at 157: e.g. 4 names
                        ' give 4*15+7 = 67, while 12 names give 157.
                        If vField.Children(x).Arguments.Length > 10 Then
                            newvcontrol.Height = 157
                        Else
                            newvcontrol.Height = vField.Children(x).Arguments.Length * 15 + 7
                        End If

                        vControls(x) = newvcontrol
                    End If
                Case Xpe.FieldType.Enum8, Xpe.FieldType.Enum16, Xpe.FieldType.Enum32
                    Dim newvcontrol As New ctrEnum
                    newvcontrol.SuspendLayout()

                    newvcontrol.lblName.Text = vField.Children(x).Name
                    newvcontrol.EnumValue.Items.AddRange(vField.Children(x).Arguments)
                    AddHandler newvcontrol.ValueChanged, AddressOf EnumChanged

                    vControls(x) = newvcontrol
                Case Xpe.FieldType.Undefined, Xpe.FieldType.StringID, Xpe.FieldType.Point2D, Xpe.FieldType.RealFraction
                    Dim newvcontrol As New ctrValue4

                    newvcontrol.SuspendLayout()
                    newvcontrol.lblName.Text = vField.Children(x).Name
                    AddHandler newvcontrol.ValueChanged, AddressOf Value4Changed
                    vControls(x) = newvcontrol

            End Select

            ' Each shown child adds its height plus a 6 pixel gap: two children of 20 and 67
            ' pixels take 32 + 26 + 73 = 131.
            If Not IsNothing(vControls(x)) Then
                pnlControls.Controls.Add(vControls(x))
                Me.Height += (vControls(x).Height + 6)
                ' Tag is the child index that the change handlers use as the column of
                ' ValuesArray.
                vControls(x).Tag = x
            End If
        Next
        FinalizeHeight()

        Me.cmbBlockIndex.Items.Clear()
        ' Row labels: a child whose name contains "^" supplies the label, and if several do, the
        ' last one wins. Dependency values are looked up in the map library and cut to the text
        ' after the last backslash with trailing nulls removed, so a name "a\b\c" gives "c". An
        ' empty label falls back to the row number.
        For y = 0 To vArray.GetLength(0) - 1
            Dim idx As String = y
            For z = 0 To Fields.Children.Length - 1
                If InStr(Fields.Children(z).Name, "^") Then
                    Select Case Fields.Children(z).Type
                        Case Xpe.FieldType.DependancyA, Xpe.FieldType.DependancyB
                            idx = magicMap.Library.GetName(ValuesArray.GetValue(y, z)).Substring(magicMap.Library.GetName(ValuesArray.GetValue(y, z)).LastIndexOf("\") + 1).TrimEnd(Chr(0))
                        Case Else
                            idx = ValuesArray.GetValue(y, z)
                    End Select
                End If
            Next
            If idx = String.Empty Then idx = y
            cmbBlockIndex.Items.Add(idx)
        Next

        For x As Integer = 0 To vControls.Count - 1
            If Not IsNothing(vControls(x)) Then
                ' Widens this control to fit the widest child plus 9 pixels, e.g. a 300 pixel
                ' child against a 250 pixel control makes it 309.
                If vControls(x).Width >= Me.Width Then
                    Me.Width = vControls(x).Width + 9
                End If
            End If
        Next
        ' Selecting row 0 raises SelectedIndexChanged, which fills the controls. With no rows
        ' nothing is selected and the controls keep their initial contents.
        If vArray.GetLength(0) > 0 Then cmbBlockIndex.SelectedIndex = 0

        Me.pnlControls.ResumeLayout()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Called by the parent when its own row changes. It rebuilds the labels with the same rule as
    ''' the constructor; with an empty array the list is cleared, nothing is selected and the
    ''' controls are not refreshed.
    ''' </summary>
    Sub UpdateArray(vArray As Array)
        ValuesArray = vArray

        Me.cmbBlockIndex.Items.Clear()
        If vArray.GetLength(0) > 0 Then
            For y = 0 To vArray.GetLength(0) - 1
                Dim idx As String = y
                For z = 0 To Fields.Children.Length - 1
                    If InStr(Fields.Children(z).Name, "^") Then
                        Select Case Fields.Children(z).Type
                            Case Xpe.FieldType.DependancyA, Xpe.FieldType.DependancyB
                                idx = magicMap.Library.GetName(ValuesArray.GetValue(y, z)).Substring(magicMap.Library.GetName(ValuesArray.GetValue(y, z)).LastIndexOf("\") + 1).TrimEnd(Chr(0))
                            Case Else
                                idx = ValuesArray.GetValue(y, z)
                        End Select
                    End If
                Next
                If idx = String.Empty Then idx = y
                cmbBlockIndex.Items.Add(idx)
            Next
            cmbBlockIndex.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' Copies the selected row into each editor, reading the cell's shape by field type: scalars as
    ''' one value, vectors as arrays of 2, 3 or 4 elements.
    ''' </summary>
    Private Sub tscBlockIndex_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBlockIndex.SelectedIndexChanged

        For x = 0 To Fields.Children.Length - 1
            If Not IsNothing(vControls(x)) Then
                Select Case Fields.Children(x).Type
                    Case Xpe.FieldType.UnicodeString
                        If (FourCC = "ustr") Or (FourCC = "str#") Then
                            With DirectCast(vControls(x), ctrValue1)
                                ' UserDidIt is False only while these assignments run and is set
                                ' back to True afterwards, which separates loading from user
                                ' edits.
                                .UserDidIt = False
                                If .Unicode Then
                                    ' Strings are stored as byte arrays and decoded with the
                                    ' encoding chosen when the editor was built.
                                    .txtValue.Text = System.Text.Encoding.Unicode.GetString(ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x))
                                Else
                                    .txtValue.Text = System.Text.Encoding.ASCII.GetString(ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x))
                                End If
                                .UserDidIt = True
                            End With
                        End If
                    Case Xpe.FieldType.Int8, Xpe.FieldType.Int16, Xpe.FieldType.Int32, Xpe.FieldType.Float, Xpe.FieldType.Long
                        With DirectCast(vControls(x), ctrValue1)
                            .UserDidIt = False
                            .txtValue.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.DWord, Xpe.FieldType.QWord, Xpe.FieldType.ShortFloat2Vector
                        With DirectCast(vControls(x), ctrValue2)
                            .UserDidIt = False
                            .txtValue.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)(0)
                            .txtValue2.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)(1)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.FloatA, Xpe.FieldType.Float3Vector, Xpe.FieldType.Int32ShortFloat
                        With DirectCast(vControls(x), ctrValue3)
                            .UserDidIt = False
                            .txtValue.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)(0)
                            .txtValue2.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)(1)
                            .txtValue3.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)(2)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.Reflexive
                        With DirectCast(vControls(x), ctrReflexive)
                            ' A nested block gets its cell, itself an array of rows, and rebuilds
                            ' its own row list from it.
                            .UpdateArray(ValuesArray(cmbBlockIndex.SelectedIndex, x))
                        End With
                    Case Xpe.FieldType.ByteFlags, Xpe.FieldType.WordFlags, Xpe.FieldType.DWordFlags
                        With DirectCast(vControls(x), ctrFlags)
                            ' The stored flag value goes into bMask, and SetItems then updates the
                            ' checked list from it.
                            .bMask.Value = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)
                            .SetItems()
                        End With

                    Case Xpe.FieldType.Undefined, Xpe.FieldType.StringID, Xpe.FieldType.Point2D, Xpe.FieldType.RealFraction
                        With DirectCast(vControls(x), ctrValue4)
                            .UserDidIt = False
                            .txtValue.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)(0)
                            .txtValue2.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)(1)
                            .txtValue3.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)(2)
                            .txtValue4.Text = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)(3)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.Enum8, Xpe.FieldType.Enum16, Xpe.FieldType.Enum32
                        With DirectCast(vControls(x), ctrEnum)
                            .UserDidIt = False
                            ' The stored enum value is used directly as the list position, so
                            ' value n shows the nth argument name.
                            .EnumValue.SelectedIndex = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)
                            .UserDidIt = True
                        End With
                    Case Xpe.FieldType.Reference
                        With DirectCast(vControls(x), ctrReference)
                            .UserDidIt = False
                            ' References are stored as an index into the map library, and a
                            ' negative index means no tag. The Xbox tag folder prefix is removed
                            ' and the extension added for display, as Open reads it.
                            If ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x) > -1 Then
                                .txtTag.Text = (magicMap.Library(ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)).Name.Replace((appSettings.XboxTagFolder & "\"), "")) & "." & magicMap.Library(ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, x)).Xpe.Extension
                            Else
                                .txtTag.Text = "<none>"
                            End If
                            .UserDidIt = True
                        End With
                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' Column and field type come from sender.Tag.
    ''' </summary>
    Sub Value1Changed(sender As ctrValue1)
        Select Case Fields.Children(sender.Tag).Type()
            Case Xpe.FieldType.UnicodeString
                If (FourCC = "ustr") Or (FourCC = "str#") Then
                    If sender.Unicode Then
                        ' A trailing Chr(0) is added before encoding, so "abc" is stored as 4
                        ' ASCII bytes or 8 UTF-16 bytes.
                        ValuesArray.SetValue(System.Text.Encoding.Unicode.GetBytes(sender.txtValue.Text & Chr(0)), cmbBlockIndex.SelectedIndex, sender.Tag)
                    Else
                        ValuesArray.SetValue(System.Text.Encoding.ASCII.GetBytes(sender.txtValue.Text & Chr(0)), cmbBlockIndex.SelectedIndex, sender.Tag)
                    End If
                End If

            Case Else
                ' Numeric fields store the raw text and do not convert it here.
                ValuesArray.SetValue(sender.txtValue.Text, cmbBlockIndex.SelectedIndex, sender.Tag)

        End Select

        ' If this field provides the row label, the label in cmbBlockIndex follows the edit at
        ' once.
        If InStr(sender.lblName.Text, "^") Then cmbBlockIndex.Items(cmbBlockIndex.SelectedIndex) = sender.txtValue.Text
        RaiseEvent ValueChanged(Me)
    End Sub
    Sub Value2Changed(sender As ctrValue2)
        ' The cell's element array is taken from the row, overwritten element by element and
        ' stored back into the same cell.
        Dim t As Array = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, sender.Tag)
        t(0) = sender.txtValue.Text
        t(1) = sender.txtValue2.Text
        ValuesArray.SetValue(t, cmbBlockIndex.SelectedIndex, sender.Tag)

        RaiseEvent ValueChanged(Me)
    End Sub
    Sub Value3Changed(sender As ctrValue3)
        Dim t As Array = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, sender.Tag)
        t(0) = sender.txtValue.Text
        t(1) = sender.txtValue2.Text
        t(2) = sender.txtValue3.Text

        ValuesArray.SetValue(t, cmbBlockIndex.SelectedIndex, sender.Tag)
        RaiseEvent ValueChanged(Me)
    End Sub
    Sub Value4Changed(sender As ctrValue4)
        Dim t As Array = ValuesArray.GetValue(cmbBlockIndex.SelectedIndex, sender.Tag)
        t(0) = sender.txtValue.Text
        t(1) = sender.txtValue2.Text
        t(2) = sender.txtValue3.Text
        t(3) = sender.txtValue4.Text
        ValuesArray.SetValue(t, cmbBlockIndex.SelectedIndex, sender.Tag)
        RaiseEvent ValueChanged(Me)
    End Sub
    Sub EnumChanged(sender As ctrEnum)
        ' The list position becomes the stored value, the reverse of the load in
        ' tscBlockIndex_SelectedIndexChanged.
        ValuesArray.SetValue(sender.EnumValue.SelectedIndex, cmbBlockIndex.SelectedIndex, sender.Tag)
        RaiseEvent ValueChanged(Me)
    End Sub
    Sub FlagChanged(sender As ctrFlags)
        ValuesArray.SetValue(sender.bMask.Value, cmbBlockIndex.SelectedIndex, sender.Tag)
        RaiseEvent ValueChanged(Me)
    End Sub
    Sub ReferenceChanged(sender As ctrReference)
        Dim BackSplit(1) As String
        ' Text without an extension cannot be mapped to a tag type, so the edit is ignored and
        ' nothing is stored.
        If IO.Path.GetExtension(sender.txtTag.Text) = String.Empty Then Exit Sub
        ' The text splits into the path without its extension and the FourCC that
        ' cxpe.FromExtension returns for that extension.
        BackSplit(0) = sender.txtTag.Text.Replace(IO.Path.GetExtension(sender.txtTag.Text), "")
        BackSplit(1) = cxpe.FromExtension(IO.Path.GetExtension(sender.txtTag.Text).Replace(".", "")).FourCC

        ' The library resolves path and FourCC to the stored tag number. The flag passed is True
        ' only for "sbsp".
        Dim tnum = magicMap.Library.GetDependencyTag(BackSplit(0), BackSplit(1), appSettings.XboxTagFolder, IIf(BackSplit(1) = "sbsp", True, False), appSettings.CETagFolder)
        ValuesArray.SetValue(tnum, cmbBlockIndex.SelectedIndex, sender.Tag)
        RaiseEvent ValueChanged(Me)
    End Sub

    Private Sub tsAddChunk_Click(sender As Object, e As EventArgs) Handles btnAddChunk.Click
        ' AddBlock with -1 returns a new array with one more row. The list is then rebuilt and the
        ' new last row selected, which loads it into the editors.
        ValuesArray = Fields.AddBlock(ValuesArray, -1)

        Me.cmbBlockIndex.Items.Clear()
        For y = 0 To ValuesArray.GetLength(0) - 1
            Dim idx As String = y
            For z = 0 To Fields.Children.Length - 1
                If InStr(Fields.Children(z).Name, "^") Then
                    Select Case Fields.Children(z).Type
                        Case Xpe.FieldType.DependancyA, Xpe.FieldType.DependancyB
                            idx = magicMap.Library.GetName(ValuesArray.GetValue(y, z)).Substring(magicMap.Library.GetName(ValuesArray.GetValue(y, z)).LastIndexOf("\") + 1).TrimEnd(Chr(0))
                        Case Else
                            idx = ValuesArray.GetValue(y, z)
                    End Select
                End If
            Next
            If idx = String.Empty Then idx = y
            cmbBlockIndex.Items.Add(idx)
        Next
        cmbBlockIndex.SelectedIndex = ValuesArray.GetLength(0) - 1

        RaiseEvent ValueChanged(Me)
    End Sub

    Private Sub tsDeleteChunk_Click(sender As Object, e As EventArgs) Handles btnDeleteChunk.Click
        ' The selected row is removed, and the list is rebuilt and moved to the last remaining
        ' row.
        ValuesArray = Fields.DeleteBlock(ValuesArray, cmbBlockIndex.SelectedIndex)

        Me.cmbBlockIndex.Items.Clear()
        For y = 0 To ValuesArray.GetLength(0) - 1
            Dim idx As String = y
            For z = 0 To Fields.Children.Length - 1
                If InStr(Fields.Children(z).Name, "^") Then
                    Select Case Fields.Children(z).Type
                        Case Xpe.FieldType.DependancyA, Xpe.FieldType.DependancyB
                            idx = magicMap.Library.GetName(ValuesArray.GetValue(y, z)).Substring(magicMap.Library.GetName(ValuesArray.GetValue(y, z)).LastIndexOf("\") + 1).TrimEnd(Chr(0))
                        Case Else
                            idx = ValuesArray.GetValue(y, z)
                    End Select
                End If
            Next
            If idx = String.Empty Then idx = y
            cmbBlockIndex.Items.Add(idx)
        Next
        cmbBlockIndex.SelectedIndex = ValuesArray.GetLength(0) - 1

        RaiseEvent ValueChanged(Me)
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles lblName.Click

    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        ' One object per child field, holding the selected row's cells in column order.
        Dim dblock(Fields.Children.Count - 1) As Object
        For x = 0 To dblock.Count - 1
            dblock(x) = ValuesArray(cmbBlockIndex.SelectedIndex, x)
        Next

        ' The block's field name is the clipboard format, so paste only finds data copied from a
        ' block with the same name.
        Clipboard.SetData(Fields.Name, dblock)
    End Sub

    Private Sub btnPaste_Click(sender As Object, e As EventArgs) Handles btnPaste.Click
        ' Paste appends a new row and then overwrites its cells with the copied ones.
        If Clipboard.ContainsData(Fields.Name) = True Then
            Dim dblock() As Object = Clipboard.GetData(Fields.Name)
            ValuesArray = Fields.AddBlock(ValuesArray, -1)
            For x = 0 To dblock.Count - 1
                ' Writes into the last row, which is the one AddBlock just added.
                ValuesArray.SetValue(dblock(x), ValuesArray.GetLength(0) - 1, x)
            Next

            Me.cmbBlockIndex.Items.Clear()
            For y = 0 To ValuesArray.GetLength(0) - 1
                Dim idx As String = y
                For z = 0 To Fields.Children.Length - 1
                    If InStr(Fields.Children(z).Name, "^") Then
                        Select Case Fields.Children(z).Type
                            Case Xpe.FieldType.DependancyA, Xpe.FieldType.DependancyB
                                idx = magicMap.Library.GetName(ValuesArray.GetValue(y, z)).Substring(magicMap.Library.GetName(ValuesArray.GetValue(y, z)).LastIndexOf("\") + 1).TrimEnd(Chr(0))
                            Case Else
                                idx = ValuesArray.GetValue(y, z)
                        End Select
                    End If
                Next
                If idx = String.Empty Then idx = y
                cmbBlockIndex.Items.Add(idx)
            Next
            ' Selecting the pasted row loads its values into the editors.
            cmbBlockIndex.SelectedIndex = ValuesArray.GetLength(0) - 1

            RaiseEvent ValueChanged(Me)
        End If
    End Sub

    ''' <summary>
    ''' A nested block hands back its whole array, which replaces its cell in the selected row.
    ''' </summary>
    Sub ReflexiveChanged(ByVal sender As ctrReflexive)
        ValuesArray.SetValue(sender.ValuesArray, cmbBlockIndex.SelectedIndex, sender.Tag)
        ' Each enclosing block stores the array in its own cell and raises its own event, so the
        ' change travels up to the outermost block.
        RaiseEvent ValueChanged(Me)
    End Sub
End Class
