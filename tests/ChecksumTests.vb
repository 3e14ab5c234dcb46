''' <summary>
''' Checks CRCCheck on the nine ASCII digits, which give &amp;H29B1, and on a tab-separated line
''' followed by its own CRC, high byte first, which gives 0 until one byte changes.
''' </summary>
Public Class ChecksumTests

    <Fact>
    Public Sub CRCCheckGivesTheCheckValueAndZeroForALineWithItsChecksum()
        Dim abytCheck() As Byte = System.Text.Encoding.ASCII.GetBytes("123456789")
        Assert.Equal(&H29B1, modChecksum.CRCCheck(abytCheck, 0, abytCheck.Length - 1))

        Dim abytLine() As Byte = System.Text.Encoding.ASCII.GetBytes("5324" & vbTab & "01.02.26" & vbTab & "xy")
        ' Adds two bytes for the CRC, so the first run ends at Length - 3, just before them.
        ReDim Preserve abytLine(abytLine.Length + 1)
        Dim intCRC As Integer = modChecksum.CRCCheck(abytLine, 0, abytLine.Length - 3)
        abytLine(abytLine.Length - 2) = CByte(intCRC >> 8)
        abytLine(abytLine.Length - 1) = CByte(intCRC And &HFF)
        Assert.Equal(0, modChecksum.CRCCheck(abytLine, 0, abytLine.Length - 1))

        abytLine(3) = AscW("5"c)
        Assert.NotEqual(0, modChecksum.CRCCheck(abytLine, 0, abytLine.Length - 1))
    End Sub

End Class
