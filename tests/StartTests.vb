Imports EventViewerNUx

Public Class StartTests

    <Fact>
    Public Sub MainWindowLoadsAndAsksForAFolder()
        Using f As New frmMain()
            f.Show()
            Assert.Equal("Please open a folder with log files.", f.lblStatus.Text)
            Assert.True(f.picInfo.Visible)
            Assert.Equal(8, f.Gridview1.ColumnCount)
            Assert.False(f.fraPeriodOfTime.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Tp3RecordIsDecodedThroughModTP3()
        Dim aGrid(100) As frmMain.StructGrid
        Dim lCount As Long = -1
        Dim astrQuiet() As String = Record(38, 0, "22715", 3, "1", 4, "0;0", 6, "1", 11, "0;0", 14, "1001", 16, "0;0", 25, "0;0", 26, "1002", 37, "0;0")
        Dim astrFire() As String = CType(astrQuiet.Clone(), String())
        astrFire(10) = "1"

        modTP3.RestartClasses()
        Assert.Equal(1L, modTP3.Decoder_TP3(aGrid, lCount, "15.12.2026", "10:00:00", astrQuiet, 3, False))
        Assert.Equal(-1L, lCount)
        Assert.Equal(1L, modTP3.Decoder_TP3(aGrid, lCount, "15.12.2026", "10:01:00", astrFire, 3, False))
        Assert.Equal(0L, lCount)
        Assert.Equal("Detector 1 -  Fire alarm", aGrid(0).strText)
        Assert.Equal("Yes", aGrid(0).strValue)
        Assert.Equal(CInt(frmMain.ETYPE.ALARMS), aGrid(0).intEventType)
        Assert.Equal("15.12.2026 - 10:01:00 - 1", aGrid(0).strDate)
    End Sub

End Class
