''' <summary>
''' Selects whether multi-byte values are read least or most significant byte first.
''' </summary>
Public Enum ByteOrder As SByte
    LittleEndian = 0
    BigEndian = 1
End Enum
