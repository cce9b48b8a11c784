''' <summary>
''' Turns the compiled script node data of a scenario tag into parenthesised script text.
''' LoadScripts reads the big-endian header and node table from "script syntax data" and opens a
''' reader over "script string data". It then fills ScriptList and Globals from the "scripts" and
''' "globals" blocks and runs ParseScript on each entry. ParseScript wraps the text built by
''' ParseChildren, which walks nodes recursively using ScriptChunks, stringReader, ScriptList,
''' Globals and the scenario's name blocks, so all of that module state must be loaded first.
''' SwapScripts separately rewrites the syntax data in place, reading each field little-endian and
''' writing it back through a big-endian EndianWriter.
''' </summary>
Module Scripts
    ''' <summary>
    ''' Names are looked up by the numeric value of a game_difficulty constant; a value outside 0 to
    ''' 3 has no name, so GetName returns Nothing and nothing is appended.
    ''' </summary>
    Enum GameDifficulty As Short
        easy = 0
        normal = 1
        hard = 2
        impossible = 3
    End Enum
    ''' <summary>
    ''' ParseScript prints the member name that matches a script's type field. Globals leave
    ''' ScriptType at 0, so they print as startup.
    ''' </summary>
    Enum ScriptType As Integer
        startup = 0
        dormant = 1
        continuous = 2
        [static] = 3
        [stub] = 4
    End Enum
    Enum ScriptValueType As Short
        '0 is a special value that probbly represents an un-parsed parameter.
        'Scripts and Globals with a return type of 0 are un-usable and will crash H2A.
        'Instead, 1 is used in place of a return type of 0.
        'This list corresponds to true values as set in H2Ek.
        unparsed = 0

        'Things used to communicate with the game engine
        special_form    'NaN
        function_name   'The name of a script function
        passthrough     'The game engine ignores hidden values of this type.

        'Real types (these are actual types stored in hsc files)
        [void]
        [boolean]
        [real]
        [short]
        [long]
        [string]
        [script]
        trigger_volume
        cutscene_flag
        cutscene_camera_point
        cutscene_title
        cutscene_recording
        device_group

        'Other types
        ai
        ai_command_list
        starting_profile
        conversation
        navpoint
        hud_message

        object_list
        sound
        effect
        damage
        looping_sound
        animation_graph
        actor_variant
        damage_effect
        object_definition

        'Enums
        game_difficulty
        team
        ai_default_state
        actor_type
        hud_corner

        'Object Types
        [object]
        unit
        vehicle
        weapon
        device
        scenery

        'Object names
        object_name
        unit_name
        vehicle_name
        weapon_name
        device_name
        scenery_name
    End Enum
    ''' <summary>
    ''' One script or global. NodeIndex and NodePointer are the low and high 16 bits of the block's
    ''' node reference: the root node's index, and the value its ExpressionIndex is checked against.
    ''' </summary>
    Public Structure scriptStructure
        Public Name As String
        Public ScriptType As Short
        Public ReturnType As Short
        Public NodeIndex As Short
        Public NodePointer As Short
    End Structure
    ''' <summary>
    ''' Fixed header at the start of the syntax data, 56 bytes in the order read below; maxNum is
    ''' the node count that sizes ScriptChunks. SwapScripts repeats this field order, so a layout
    ''' change must be made in both places.
    ''' </summary>
    Structure syntaxHeader
        Public Name As String       '32 bytes
        Public maxObjects As Short
        Public Size As Short
        Public Unk1 As Int32
        Public Data() As Byte       '4 bytes
        Public Unk2 As Short
        Public maxNum As Short
        Public NextObjectIndex As Short
        Public NextObjectID As Short
        Public FirstObject As UInt32
        Public Sub New(ByVal BR As IO.BinaryReader)
            ' Trim(Chr(0)) strips the NUL padding from both ends of the fixed 32-byte name field.
            Name = System.Text.Encoding.ASCII.GetString(BR.ReadBytes(32)).Trim(Chr(0))
            maxObjects = BR.ReadInt16
            Size = BR.ReadInt16
            Unk1 = BR.ReadInt32
            Data = BR.ReadBytes(4)
            Unk2 = BR.ReadInt16
            maxNum = BR.ReadInt16
            NextObjectIndex = BR.ReadInt16
            NextObjectID = BR.ReadInt16
            FirstObject = BR.ReadUInt32
        End Sub
    End Structure
    ''' <summary>
    ''' One 20-byte node (four shorts, two ints, four value bytes). ExpressionType selects how
    ''' ParseChildren renders it, Sibling links to the next node at the same level, and Value holds
    ''' either a constant or a child node reference.
    ''' </summary>
    Structure syntaxStructure
        Public ExpressionIndex As Short
        Public Identity As Short
        Public ValueType As ScriptValueType
        Public ExpressionType As Short
        Public Sibling As Integer
        Public StringPntr As Integer
        Public Value() As Byte      '4 bytes
        Public Sub New(ByVal br As IO.BinaryReader)
            ExpressionIndex = br.ReadInt16
            Identity = br.ReadInt16
            ValueType = br.ReadInt16
            ExpressionType = br.ReadInt16
            Sibling = br.ReadInt32
            StringPntr = br.ReadInt32
            Value = br.ReadBytes(4)
            ' Reversing the four value bytes as one unit lets BitConverter on a little-endian
            ' machine read the stored big-endian word: bytes 00 05 00 0C become 0C 00 05 00, so
            ' ToInt16 at offset 0 gives 12 (low half) and at offset 2 gives 5 (high half).
            Array.Reverse(Value)
        End Sub
    End Structure
    Dim ScriptHeader As syntaxHeader
    ''' <summary>
    ''' Node table indexed by node index; ParseChildren reads nodes only from here, so LoadScripts
    ''' must fill it before any parsing.
    ''' </summary>
    Dim ScriptChunks() As syntaxStructure
    Public ScriptList() As scriptStructure  'Scripts
    Dim Globals() As scriptStructure
    ''' <summary>
    ''' Shared reader over the string data. Each string read first moves its position to the node's
    ''' StringPntr, so reads do not depend on earlier ones.
    ''' </summary>
    Dim stringReader As IO.BinaryReader

    ''' <summary>
    ''' Order matters: header and nodes, then ScriptList, then Globals, and only then parsing,
    ''' because any node may name an entry of either list by index.
    ''' </summary>
    Sub LoadScripts(ByVal scnrTag As Magic.Core.Tag)
        Dim sbData() As Byte = scnrTag("script syntax data").data
        Dim snData() As Byte = scnrTag("script string data").data
        Dim BR As New Magic.Core.EndianReader(New IO.MemoryStream(sbData), Magic.Core.ByteOrder.BigEndian)
        stringReader = New IO.BinaryReader(New IO.MemoryStream(snData))
        ScriptHeader = New syntaxHeader(BR)
        ' With maxNum 0 this sets an upper bound of -1, giving an empty array, and the loop below
        ' does not run.
        ReDim ScriptChunks(ScriptHeader.maxNum - 1)
        For j = 0 To ScriptHeader.maxNum - 1
            ScriptChunks(j) = New syntaxStructure(BR)
        Next
        ' The block arrives as a two-dimensional array of rows by fields, read here by column: 0
        ' name, 1 type, 2 return type, 3 node reference.
        Dim scripts3D As Array = scnrTag("scripts")
        Dim cnt As Integer = scripts3D.GetLength(0)
        ReDim ScriptList(cnt - 1)
        For i = 0 To cnt - 1
            ScriptList(i) = New scriptStructure
            ScriptList(i).Name = CStr(scripts3D.GetValue(i, 0)).Trim(Chr(0))
            ScriptList(i).ScriptType = scripts3D.GetValue(i, 1)
            ScriptList(i).ReturnType = scripts3D.GetValue(i, 2)
            ' The reference is split through its bytes. On a little-endian machine, offset 0 is
            ' the low half and offset 2 the high half, so 0xE3A10007 gives NodeIndex 7 and
            ' NodePointer -7263 (0xE3A1 as signed).
            ScriptList(i).NodeIndex = BitConverter.ToInt16(BitConverter.GetBytes(scripts3D.GetValue(i, 3)), 0)
            ScriptList(i).NodePointer = BitConverter.ToInt16(BitConverter.GetBytes(scripts3D.GetValue(i, 3)), 2)
        Next
        Dim Globals3D As Array = scnrTag("globals")
        Dim cnt2 As Integer = Globals3D.GetLength(0)
        ReDim Globals(cnt2 - 1)
        For i = 0 To cnt2 - 1
            Globals(i) = New scriptStructure
            Globals(i).Name = CStr(Globals3D.GetValue(i, 0)).Trim(Chr(0))
            ' Globals keep their return type in column 1 and their node reference in column 4,
            ' split the same way as the scripts' column 3.
            Globals(i).ReturnType = Globals3D.GetValue(i, 1)

            Globals(i).NodeIndex = BitConverter.ToInt16(BitConverter.GetBytes(Globals3D.GetValue(i, 4)), 0)
            Globals(i).NodePointer = BitConverter.ToInt16(BitConverter.GetBytes(Globals3D.GetValue(i, 4)), 2)
        Next

        For i = 0 To cnt - 1
            ParseScript(ScriptList(i), scnrTag)
        Next

        For i = 0 To cnt2 - 1
            ParseScript(Globals(i), scnrTag)
        Next
    End Sub
    ''' <summary>
    ''' BR and MSD both wrap the same sbData array, which MemoryStream uses directly as its buffer,
    ''' so the writer overwrites bytes the reader has just consumed. Each value is read before it is
    ''' written, and both streams advance by the same size, which is why the pass can work in place.
    ''' </summary>
    Sub SwapScripts(ByRef scnrTag As Magic.Core.Tag)
        Dim sbData() As Byte = scnrTag("script syntax data").data
        Dim BR As New IO.BinaryReader(New IO.MemoryStream(sbData))
        Dim MSD As New IO.MemoryStream(sbData)
        Dim BW As New Magic.Core.EndianWriter(MSD, Magic.Core.ByteOrder.BigEndian)
        BW.Write(BR.ReadBytes(32))  'Name
        BW.Write(BR.ReadInt16())    'MaxObjects
        BW.Write(BR.ReadInt16())    'Size
        BW.Write(BR.ReadInt32())
        BW.Write(BR.ReadBytes(4))
        BW.Write(BR.ReadInt16())
        ' The node count is taken in little-endian order, the way this reader sees it, before
        ' being written back.
        Dim MaxNum As Short = BR.ReadInt16
        BW.Write(MaxNum)
        BW.Write(BR.ReadInt16())
        BW.Write(BR.ReadInt16())
        BW.Write(BR.ReadUInt32)

        ' Each node is four shorts and three ints. The value bytes are handled as one Int32,
        ' matching the single four-byte reversal in syntaxStructure.
        For i As Integer = 0 To MaxNum - 1
            BW.Write(BR.ReadInt16())
            BW.Write(BR.ReadInt16())
            BW.Write(BR.ReadInt16())
            BW.Write(BR.ReadInt16())
            BW.Write(BR.ReadInt32())
            BW.Write(BR.ReadInt32())
            BW.Write(BR.ReadInt32())
        Next
        MSD.Position = 0
        ' ToArray returns the whole buffer whatever the Position, so any bytes after the last node
        ' come back unchanged.
        scnrTag("script syntax data").data = MSD.ToArray

    End Sub
    ''' <summary>
    ''' Starts at depth 0. For a script of type 1 named intro, the text is "(script dormant intro ",
    ''' a newline, the rendered node tree, then ")".
    ''' </summary>
    Function ParseScript(ByVal nScript As scriptStructure, ByRef scnrTag As Magic.Core.Tag) As String
        Dim root As Integer = 0
        Dim scriptText As String = "(script " & System.Enum.GetName(GetType(ScriptType), nScript.ScriptType) & " " & nScript.Name & " " & Environment.NewLine

        ParseChildren(scriptText, nScript.NodeIndex, nScript.NodePointer, scnrTag, root)

        scriptText &= ")"
        Return scriptText
    End Function
    ''' <summary>
    ''' Appends to scriptText by reference. It renders one node, then follows the Sibling chain by
    ''' recursing, so every argument in a list adds a stack frame. root counts call nesting, and
    ''' only calls opened at depth 1 start on a new line.
    ''' </summary>
    Sub ParseChildren(ByRef scriptText As String, ByVal sIndex As Short, ByVal sExp As Short, ByRef scnrTag As Magic.Core.Tag, ByVal root As Integer)
        Dim scriptChunk As syntaxStructure = ScriptChunks(sIndex)
        ' A mismatch is reported inline, but the node is still rendered and parsing continues.
        If scriptChunk.ExpressionIndex <> sExp Then scriptText &= "Error, index mismatch."
        Select Case scriptChunk.ExpressionType
            Case 8  'Function call
                scriptText &= IIf(root = 1, Environment.NewLine, "") & "("
                ' A call's Value names its first child: the low 16 bits give the node index, and
                ' the high 16 bits give the ExpressionIndex that child must carry. That child and
                ' its siblings form the call's contents.
                ParseChildren(scriptText, BitConverter.ToInt16(scriptChunk.Value, 0), BitConverter.ToInt16(scriptChunk.Value, 2), scnrTag, root + 1)
                scriptText &= ")"
            Case 9  'Constant
                Dim tName As String
                ' The value is tried as a tag ID in magicMap.Library only for debug output; the
                ' result does not change the script text.
                If magicMap.Library.IndexByID(BitConverter.ToUInt32(scriptChunk.Value, 0)) > -1 Then
                    tName = magicMap.Library(magicMap.Library.IndexByID(BitConverter.ToUInt32(scriptChunk.Value, 0))).Name
                    Dim eName As String = magicMap.Library(magicMap.Library.IndexByID(BitConverter.ToUInt32(scriptChunk.Value, 0))).Xpe.Extension
                    Debug.WriteLine("Tag: {0}.{1}, Ident: {2}, ValueType: {3}", tName, eName, "0x" & BitConverter.ToUInt32(scriptChunk.Value, 0).ToString("X8"), scriptChunk.ValueType)
                End If
                Select Case scriptChunk.ValueType
                    Case ScriptValueType.function_name 'function name
                        ' Reads a NUL-terminated run from the string data, one byte per character.
                        ' If no NUL comes before the end of the stream, ReadByte throws
                        ' EndOfStreamException.
                        stringReader.BaseStream.Position = scriptChunk.StringPntr
                        Dim tByte As Byte = 0
                        Dim tDone As Boolean = False
                        Do
                            tByte = stringReader.ReadByte
                            If tByte <> 0 Then
                                scriptText &= Convert.ToChar(tByte).ToString
                            Else : tDone = True
                            End If
                        Loop Until tDone
                    Case ScriptValueType.boolean 'boolean
                        ' Only byte 0 of the reversed value, the lowest byte of the word, decides
                        ' true or false.
                        If BitConverter.ToBoolean(scriptChunk.Value, 0) = True Then
                            scriptText &= "true"
                        Else : scriptText &= "false"
                        End If
                    Case ScriptValueType.real 'real
                        ' The & operator formats numbers with the current culture, so a real 0.5
                        ' may print as 0,5.
                        scriptText &= BitConverter.ToSingle(scriptChunk.Value, 0)
                    Case ScriptValueType.short 'short
                        scriptText &= BitConverter.ToInt16(scriptChunk.Value, 0)
                    Case ScriptValueType.long 'long
                        scriptText &= BitConverter.ToInt32(scriptChunk.Value, 0)
                    Case ScriptValueType.string 'string
                        scriptText &= Chr(34)
                        stringReader.BaseStream.Position = scriptChunk.StringPntr
                        Dim tByte As Byte = 0
                        Dim tDone As Boolean = False
                        Do
                            tByte = stringReader.ReadByte
                            If tByte <> 0 Then
                                scriptText &= Convert.ToChar(tByte).ToString
                            Else : tDone = True
                            End If
                        Loop Until tDone
                        scriptText &= Chr(34)
                    ' Tag-reference types are printed as quoted names from the string data, the
                    ' same way as strings.
                    Case ScriptValueType.sound, ScriptValueType.effect, ScriptValueType.damage, ScriptValueType.looping_sound, ScriptValueType.animation_graph, ScriptValueType.actor_variant, ScriptValueType.object_definition
                        scriptText &= Chr(34)
                        stringReader.BaseStream.Position = scriptChunk.StringPntr
                        Dim tByte As Byte = 0
                        Dim tDone As Boolean = False
                        Do
                            tByte = stringReader.ReadByte
                            If tByte <> 0 Then
                                scriptText &= Convert.ToChar(tByte).ToString
                            Else : tDone = True
                            End If
                        Loop Until tDone
                        scriptText &= Chr(34)
                    Case ScriptValueType.script 'script
                        ' The script index is the low 16 bits of the value and must fall within
                        ' ScriptList, so ScriptList has to be filled before parsing.
                        scriptText &= ScriptList(BitConverter.ToInt16(scriptChunk.Value, 0)).Name
                    Case ScriptValueType.object_list, ScriptValueType.object, ScriptValueType.unit, ScriptValueType.vehicle, ScriptValueType.object_name, ScriptValueType.unit_name, ScriptValueType.vehicle_name 'object/object_list
                        ' The low 16 bits index column 0 of "object names"; any negative index
                        ' prints none.
                        Dim objIndex As Short = BitConverter.ToInt16(scriptChunk.Value, 0)
                        If objIndex > -1 Then
                            scriptText &= CStr(CType(scnrTag("object names"), Array).GetValue(objIndex, 0)).Trim(Chr(0))
                        Else : scriptText &= "none"
                        End If
                    Case ScriptValueType.cutscene_flag
                        ' The 32-bit value is narrowed into a Short. Under VB's default overflow
                        ' checking, a value outside -32768 to 32767 throws, while 0xFFFFFFFF
                        ' becomes -1 and prints none.
                        Dim flgIndex As Short = BitConverter.ToInt32(scriptChunk.Value, 0)
                        If flgIndex > -1 Then
                            scriptText &= CStr(CType(scnrTag("cutscene flags"), Array).GetValue(flgIndex, 1)).Trim(Chr(0))
                        Else : scriptText &= "none"
                        End If
                    Case ScriptValueType.cutscene_camera_point
                        Dim camPtIndex As Short = BitConverter.ToInt32(scriptChunk.Value, 0)
                        If camPtIndex > -1 Then
                            scriptText &= CStr(CType(scnrTag("cutscene camera points"), Array).GetValue(camPtIndex, 1)).Trim(Chr(0))
                        Else : scriptText &= "none"
                        End If
                    Case ScriptValueType.cutscene_title
                        Dim titIndex As Short = BitConverter.ToInt32(scriptChunk.Value, 0)
                        If titIndex > -1 Then
                            Dim xop() As Byte = System.Text.Encoding.ASCII.GetBytes(CStr(CType(scnrTag("cutscene titles"), Array).GetValue(titIndex, 1)).Trim(Chr(0)))
                            Dim xap() As Byte = System.Text.Encoding.ASCII.GetBytes(CStr(CType(scnrTag("cutscene titles"), Array).GetValue(titIndex, 1)))
                            scriptText &= CStr(CType(scnrTag("cutscene titles"), Array).GetValue(titIndex, 1)).Trim(Chr(0))
                        Else : scriptText &= "none"
                        End If
                    ' Recorded animations and command lists take the name from column 0; cutscene
                    ' flags, camera points, titles and trigger volumes use column 1.
                    Case ScriptValueType.cutscene_recording
                        Dim recIndex As Short = BitConverter.ToInt32(scriptChunk.Value, 0)
                        If recIndex > -1 Then
                            scriptText &= CStr(CType(scnrTag("recorded animations"), Array).GetValue(recIndex, 0)).Trim(Chr(0))
                        Else : scriptText &= "none"
                        End If
                    Case ScriptValueType.trigger_volume
                        Dim volIndex As Short = BitConverter.ToInt32(scriptChunk.Value, 0)
                        If volIndex > -1 Then
                            scriptText &= CStr(CType(scnrTag("trigger volumes"), Array).GetValue(volIndex, 1)).Trim(Chr(0))
                        Else : scriptText &= "none"
                        End If
                    Case ScriptValueType.ai_command_list
                        Dim cmdIndex As Short = BitConverter.ToInt32(scriptChunk.Value, 0)
                        If cmdIndex > -1 Then
                            scriptText &= CStr(CType(scnrTag("command lists"), Array).GetValue(cmdIndex, 0)).Trim(Chr(0))
                        Else : scriptText &= "none"
                        End If
                    Case ScriptValueType.game_difficulty
                        Dim diff As Short = BitConverter.ToInt16(scriptChunk.Value, 0)
                        scriptText &= System.Enum.GetName(GetType(GameDifficulty), diff)
                    Case ScriptValueType.hud_message
                        Dim msgIndex As Short = BitConverter.ToInt32(scriptChunk.Value, 0)
                        If msgIndex > -1 Then
                            ' This field is used as an index into magicMap.Library rather than as
                            ' a block. The message name comes from column 0 of the referenced
                            ' tag's "messages" block.
                            Dim hudIdx As Integer = scnrTag("hud messages")
                            Dim hudTag As Magic.Core.Tag = magicMap.Library(hudIdx)
                            scriptText &= CStr(CType(hudTag("messages"), Array).GetValue(msgIndex, 0)).Trim(Chr(0))
                        Else : scriptText &= "none"
                        End If
                    Case ScriptValueType.ai
                        Dim aiType As Short = BitConverter.ToInt16(scriptChunk.Value, 2) >> 14  'No idea why I need to do this, but it gives me correct results in H2V.
                        ' The low 14 bits of the high half give the squad row; the low half,
                        ' below, gives the encounter row.
                        Dim aiSqd As Short = BitConverter.ToInt16(scriptChunk.Value, 2) And &H3FFF
                        Dim aiEnc As Short = BitConverter.ToInt16(scriptChunk.Value, 0)
                        ' Shifting a signed Short keeps the sign, so top bits 00, 01, 10 and 11
                        ' give 0, 1, -2 and -1, and Abs folds them to 0, 1, 2 and 1. For example,
                        ' a high half of 0x8005 selects case 2 with squad 5.
                        Select Case Math.Abs(aiType)
                            Case 0
                                scriptText &= CStr(CType(scnrTag("encounters"), Array).GetValue(aiEnc, 0)).Trim(Chr(0))
                            Case 1
                                ' Prints encounter/name, taking the name from the nested block in
                                ' column 9 of the encounter row; case 2 uses the block in column
                                ' 8.
                                scriptText &= CStr(CType(scnrTag("encounters"), Array).GetValue(aiEnc, 0)).Trim(Chr(0)) & "/"
                                scriptText &= CStr(CType(CType(scnrTag("encounters"), Array).GetValue(aiEnc, 9), Array).GetValue(aiSqd, 0)).Trim(Chr(0))
                            Case 2
                                scriptText &= CStr(CType(scnrTag("encounters"), Array).GetValue(aiEnc, 0)).Trim(Chr(0)) & "/"
                                scriptText &= CStr(CType(CType(scnrTag("encounters"), Array).GetValue(aiEnc, 8), Array).GetValue(aiSqd, 0)).Trim(Chr(0))
                        End Select
                    Case ScriptValueType.void
                    Case Else           'Unparsed data
                        ' Shows the type name and the raw word as unpadded lowercase hex, so
                        ' ai_default_state with value 3 prints [ai_default_state = 3]. A type
                        ' number with no enum name leaves the name empty.
                        scriptText &= "[" & System.Enum.GetName(GetType(ScriptValueType), scriptChunk.ValueType) & " = " & BitConverter.ToInt32(scriptChunk.Value, 0).ToString("x") & "]"
                End Select
            ' Type 10 is rendered exactly like a function call.
            Case 10
                scriptText &= IIf(root = 1, Environment.NewLine, "") & "("
                ParseChildren(scriptText, BitConverter.ToInt16(scriptChunk.Value, 0), BitConverter.ToInt16(scriptChunk.Value, 2), scnrTag, root + 1)
                scriptText &= ")"
            Case 13     'GLOBALS
                Dim gIndex As Short = BitConverter.ToInt16(scriptChunk.Value, 0)
                ' An index outside Globals is printed raw, for example GLOBAL= 40.
                If gIndex > -1 AndAlso gIndex < Globals.Count Then
                    scriptText &= Globals(gIndex).Name
                Else : scriptText &= "GLOBAL= " & gIndex
                End If
            Case Else
                scriptText &= "ExpressionType= " & scriptChunk.ExpressionType
        End Select
        ' Sibling encodes the next node like a call's Value: low 16 bits are the node index and
        ' high 16 bits the expected ExpressionIndex. -1 ends the list, and siblings are separated
        ' by one space.
        If scriptChunk.Sibling <> -1 Then
            scriptText &= " "
            ParseChildren(scriptText, BitConverter.ToInt16(BitConverter.GetBytes(scriptChunk.Sibling), 0), BitConverter.ToInt16(BitConverter.GetBytes(scriptChunk.Sibling), 2), scnrTag, root)
        Else

        End If
    End Sub

End Module
