Imports EventViewerNUx

Public Class LoadRulesTests

    <Fact>
    Public Sub CheckDateAcceptsOnlyRealDays()
        Using f As New frmMain()
            ' Day, month and two-digit year, split by dots or dashes; the result is CStr of the
            ' date.
            Assert.Equal(CStr(DateSerial(2024, 2, 29)), CallPrivate(f, "CheckDate", "29.02.24"))
            Assert.Equal(CStr(DateSerial(2026, 12, 31)), CallPrivate(f, "CheckDate", "31-12-26"))
            ' Rejected, each returning "": 29 February in a non-leap year, a 31st in a 30-day
            ' month, day 0, month 13, letters, a four-digit year, one-digit parts.
            For Each strDate As String In {"29.02.25", "31.04.26", "00.01.26", "15.13.26", "xx.01.26", "15.01.2026", "1.1.26"}
                Assert.Equal("", CallPrivate(f, "CheckDate", strDate))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CheckTimeAcceptsOnlyRealTimes()
        Using f As New frmMain()
            ' Only two digits per part and 23:59:59 at most.
            Assert.Equal(CStr(TimeSerial(23, 59, 59)), CallPrivate(f, "CheckTime", "23:59:59"))
            ' Hour 24, minute or second 60, a one-digit hour, or a letter in any part returns "".
            For Each strTime As String In {"24:00:00", "12:60:00", "12:00:60", "1:00:00", "xx:yy:zz", "12:3x:00", "12:30:s0"}
                Assert.Equal("", CallPrivate(f, "CheckTime", strTime))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CheckDeviceHashMapsEveryHashToItsType()
        ' Pairs of hash and device type number; several types accept two hashes, and an unknown
        ' hash gives 0.
        Dim aHashes(,) As Integer = {{5324, 1}, {37097, 2}, {42488, 2}, {22715, 3}, {58245, 4}, {62173, 5}, {1946, 6}, {60823, 7},
                                     {30817, 8}, {10750, 9}, {44810, 9}, {12087, 10}, {43459, 10}, {28974, 11}, {12345, 0}}
        Using f As New frmMain()
            For i As Integer = 0 To aHashes.GetUpperBound(0)
                Assert.Equal(aHashes(i, 1), CallPrivate(f, "CheckDeviceHash", CStr(aHashes(i, 0))))
            Next
            ' A non-numeric text also gives 0.
            Assert.Equal(0, CallPrivate(f, "CheckDeviceHash", "TSS"))
        End Using
    End Sub

    <Fact>
    Public Sub TheLeadInDaySeedsTheStateButIsNeitherListedNorCounted()
        Dim datDay As New Date(2026, 12, 11)
        ' OK answers the first dialog, then the start day is set.
        Using objFolder As New LogFolder(), objAnswers As New DialogAnswers(AddressOf DialogAnswers.ClickOK, StartDay(datDay))
            ' The lead-in day ends with the relay bit set at 09:00.
            objFolder.Day(datDay.AddDays(-1), TssLine(datDay.AddDays(-1), "08:00:00", 0, 0), TssLine(datDay.AddDays(-1), "09:00:00", 1, 0))
            ' On the shown day the first record clears the relay bit.
            objFolder.Day(datDay, TssLine(datDay, "08:00:00", 0, 0))
            Using f As frmMain = OpenFolder(objFolder.Path)
                ' The lead-in day's set bit is compared with the shown day's first record, so that
                ' record shows as a No row, while the lead-in day's own change does not show.
                Assert.Equal({"Fire alarm relay=No"}, GridTexts(f))
                ' Column 0 numbers the rows, starting at 1 on the shown day, so lead-in events are
                ' not counted.
                Assert.Equal("1", f.Gridview1.Rows(0).Cells(0).Value.ToString())

                ' The next day has no file, even though the shown day's file now serves as its
                ' lead-in.
                f.btnNext.PerformClick()
                WaitLoaded(f)
                Assert.Empty(GridTexts(f))
                Assert.Equal("No log files found for the selected period.", f.lblStatus.Text)
            End Using
        End Using
    End Sub

End Class
