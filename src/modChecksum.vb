''' <summary>
''' CRC-16 with polynomial &H1021, initial value &HFFFF, no reflection and no final XOR.
''' </summary>
Module modChecksum
    Private Const mintPOLYNOMIAL As Integer = &H1021
    Private Const mintINITIAL As Integer = &HFFFF

    ''' <summary>
    ''' Returns the CRC over abytData(intStart) to abytData(intEnd), both included. When the data is
    ''' followed by its own CRC, high byte first, the result is 0.
    ''' </summary>
    Friend Function CRCCheck(ByVal abytData() As Byte, ByVal intStart As Integer, ByVal intEnd As Integer) As Integer
        Dim intCRC As Integer = mintINITIAL
        Dim i As Integer
        Dim intBit As Integer

        For i = intStart To intEnd
            intCRC = intCRC Xor (CInt(abytData(i)) << 8)
            For intBit = 1 To 8
                If (intCRC And &H8000) <> 0 Then
                    intCRC = ((intCRC << 1) Xor mintPOLYNOMIAL) And &HFFFF
                Else
                    intCRC = (intCRC << 1) And &HFFFF
                End If
            Next
        Next

        Return intCRC
    End Function
End Module
