' Holds one reference to another tag. Read and Write cover a fixed 16-byte header: the FourCC, a
' 4-byte word, the filename length and another 4-byte word. ReadRaw and WriteRaw move the filename
' itself in the data that follows. ReadRaw relies on the FilenameLen that Read has already set.
Imports Magic
Public Class TAG_REFERENCE
    Dim _fourCC As String
    Public Property FourCC() As String
        Get
            Return _fourCC
        End Get
        Set(ByVal value As String)
            _fourCC = value
        End Set
    End Property
    Public FilenameLen As Int32
    Public Filename As String
    Public Reference As HaloTag
    Public Sub Read(ByVal eR As Magic.Core.EndianReader)
        _fourCC = eR.ReadFourCC
        eR.Position += 4
        FilenameLen = eR.ReadInt32
        eR.Position += 4
    End Sub
    Public Sub Write(ByVal eR As Magic.Core.EndianWriter)
        eR.WriteFourCC(_fourCC)
        eR.Write(0) 'types array = 0
        If Filename <> "" Then
            ' The stored length is the name's character count (for example 12 for a 12-character
            ' name), which WriteRaw must later emit as the matching text.
            eR.Write(Filename.Length)
        Else
            eR.Write(0)
        End If
        eR.Write(-1) 'tag index array = -1
    End Sub
    Public Function ReadRaw(eR As Magic.Core.EndianReader) As Boolean
        If FilenameLen > 0 Then
            Filename = eR.ReadString(FilenameLen, True)
            Return True
        End If
        Return False
    End Function
    Public Sub WriteRaw(eR As Magic.Core.EndianWriter)
        If Filename <> "" Then eR.Write(Filename, True)
    End Sub
End Class
