Imports EventViewerNUx

Public Class MainWindowTests

    Private Shared ReadOnly mdatDay As New Date(2026, 12, 11)
    Private Shared ReadOnly mastrDayRows() As String = {"Fire alarm relay=Yes", "Pipe 1 open=Yes", "Fire alarm relay=No", "Pipe 1 open=No"}

    ''' <summary>
    ''' 10th lead-in, 11th four events, 12th missing, 13th invalid, 14th one event and a line with a
    ''' broken checksum; two files that are no log files.
    ''' </summary>
    Private Shared Function StandardFolder() As LogFolder
        ' The test day's four rows come from its file alone, while the lead-in day holds one quiet
        ' record that seeds the state.
        Dim objFolder As New LogFolder()
        Dim datNext As Date = mdatDay.AddDays(3)
        ' The broken line carries relay value 4, which shows in no expected grid, so the checks
        ' also prove the line was skipped.
        Dim strBroken As String = TssLine(datNext, "09:00:00", 4, 0)
        objFolder.Day(mdatDay.AddDays(-1), TssLine(mdatDay.AddDays(-1), "08:00:00", 0, 0))
        objFolder.Day(mdatDay, TssLine(mdatDay, "08:00:00", 0, 0), TssLine(mdatDay, "09:00:00", 1, 1), TssLine(mdatDay, "10:00:00", 0, 0))
        ' Named like a day file and so counted, but its line is no log line, so the load reports
        ' the day as invalid.
        objFolder.Day(mdatDay.AddDays(2), "no log line")
        ' The last character of the broken line is the last digit of its CRC; changing it breaks
        ' the checksum. The 10:00 record's relay value 2 gives "Action alarm relay=Yes".
        objFolder.Day(datNext, TssLine(datNext, "08:00:00", 0, 0), strBroken.Remove(strBroken.Length - 1) & If(strBroken.EndsWith("1"), "2", "1"), TssLine(datNext, "10:00:00", 2, 0))
        ' Neither name is read as a day file, so four files are counted.
        IO.File.WriteAllText(IO.Path.Combine(objFolder.Path, "readme00.txt"), "")
        ' Shaped like a day file, but its digits name a day that does not exist.
        IO.File.WriteAllText(IO.Path.Combine(objFolder.Path, "26023100.txt"), "")
        Return objFolder
    End Function

    Private Shared Function Report(ByVal ParamArray astrLines() As String) As String
        ' The report starts with a line break; a blank line divides the day notes from the
        ' checksum note.
        Return vbCrLf & String.Join(vbCrLf, astrLines)
    End Function

    Private Shared Function ReportLine(ByVal intDays As Integer, ByVal strNote As String) As String
        ' Uses the current culture's short date, as the report does.
        Return Format(mdatDay.AddDays(intDays), "Short Date") & " - " & strNote
    End Function

    <Fact>
    Public Sub OpenFolderCountsTheLogFilesAndLoadsThePickedDay()
        Using objFolder As LogFolder = StandardFolder(), objAnswers As New DialogAnswers(AddressOf DialogAnswers.ClickOK, StartDay(mdatDay))
            Using f As frmMain = OpenFolder(objFolder.Path)
                Assert.Equal(objFolder.Path, f.lblFolder.Text)
                ' Four day files, four bolded calendar days, and the same count on the folder
                ' details form's default instance.
                Assert.Equal("4", f.lblNumOfFiles.Text)
                Assert.Equal(4, f.objMonthCalendar.BoldedDates.Length)
                Assert.Equal("4", Forms.frmFolderDetails.lblNumOfFiles.Text)
                ' The list's first entry shows the same text as the start-day picker.
                Assert.Equal(f.objDateTimePickerStartDay.Text, f.lstStartDay.Items(0))
                Assert.Equal(mastrDayRows, GridTexts(f))
                Assert.Equal("Events: 4", f.lblStatus.Text)
                ' A day whose lead-in day is valid and whose lines all pass their checksums opens
                ' no message box.
                Assert.Empty(objAnswers.Messages)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FolderWithoutLogFilesShowsItsStatus()
        Using objFolder As New LogFolder(), objAnswers As New DialogAnswers(AddressOf DialogAnswers.ClickOK)
            Using f As frmMain = OpenFolder(objFolder.Path)
                Assert.Equal("0", f.lblNumOfFiles.Text)
                Assert.Equal("The selected folder contains no log files.", f.lblStatus.Text)
                ' An empty folder sets the count to 0 and shows the none picture instead of
                ' loading.
                Assert.True(f.picNone.Visible)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LoadReportsMissingAndInvalidDaysAndChecksumErrors()
        ' Starts three days after the test day, so the day before, which holds no log line, is
        ' invalid.
        Using objFolder As LogFolder = StandardFolder(), objAnswers As New DialogAnswers(AddressOf DialogAnswers.ClickOK, StartDay(mdatDay.AddDays(3)))
            Using f As frmMain = OpenFolder(objFolder.Path)
                Dim strReport As String = Report(ReportLine(3, "previous day invalid, the first events may be incomplete"), "", "Lines with checksum errors were skipped.")
                ' The first line only seeds, the broken line is skipped, and only the 10:00 line
                ' makes a row.
                Assert.Equal({"Action alarm relay=Yes"}, GridTexts(f))
                Assert.Equal(1, CInt(GetPrivate(f, "mintReadErrors")))
                ' The report opens once by itself after the load.
                Assert.Equal({strReport}, objAnswers.Messages)
                Assert.Equal("Loaded with notes. Click the symbol to show them.", f.lblStatus.Text)
                Assert.True(f.picInfoClickable.Visible)

                ' OnClick is protected, so reflection raises the picture's click; the same report
                ' opens again.
                CallPrivate(f.picInfoClickable, "OnClick", EventArgs.Empty)
                Application.DoEvents()
                Assert.Equal({strReport, strReport}, objAnswers.Messages)

                ' Locks the file of the day just shown with no sharing; the next day's load needs
                ' it as its lead-in.
                Using New IO.FileStream(IO.Path.Combine(objFolder.Path, "26121400.txt"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
                    f.btnNext.PerformClick()
                    WaitLoaded(f)
                End Using
                Assert.Empty(GridTexts(f))
                ' The status names the locked file instead of showing the no-files text.
                Assert.Contains("26121400.txt", f.lblStatus.Text)
                Assert.True(f.picNone.Visible)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub NavigationStepsByDayAndWeekAndThroughTheCalendar()
        ' Sets the calendar's default instance to three days after the test day and calls its
        ' private DateSelected handler, as picking that day would.
        Dim objCalendarDay As Action(Of Form) = Sub(d)
                                                    Forms.frmCalendar.objMonthCalendar.SetDate(mdatDay.AddDays(3))
                                                    CallPrivate(d, "objMonthCalendar_DateSelected", Nothing, New DateRangeEventArgs(mdatDay.AddDays(3), mdatDay.AddDays(3)))
                                                End Sub
        ' Three answers in dialog order: OK, the start day, then the calendar pick for
        ' btnSelectDate.
        Using objFolder As LogFolder = StandardFolder(), objAnswers As New DialogAnswers(AddressOf DialogAnswers.ClickOK, StartDay(mdatDay), objCalendarDay)
            Using f As frmMain = OpenFolder(objFolder.Path)
                f.btnNext.PerformClick()
                WaitLoaded(f)
                ' One day on; that day has no file.
                Assert.Equal(mdatDay.AddDays(1), f.objDateTimePickerStartDay.Value.Date)
                Assert.Equal("No log files found for the selected period.", f.lblStatus.Text)

                f.btnPrevious.PerformClick()
                WaitLoaded(f)
                Assert.Equal(mastrDayRows, GridTexts(f))

                ' Checking the week option reloads on its own, covering the test day and the six
                ' days after it.
                f.optOneWeek.Checked = True
                WaitLoaded(f)
                ' The week shows the test day's four rows and the single row from three days
                ' later.
                Assert.Equal(mastrDayRows.Concat({"Action alarm relay=Yes"}), GridTexts(f))
                ' The week's report lists each day without a file, the invalid day, the day after
                ' it, and the checksum note.
                Assert.Equal(Report(ReportLine(1, "file missing"), ReportLine(2, "file invalid"),
                                    ReportLine(3, "previous day invalid, the first events may be incomplete"),
                                    ReportLine(4, "file missing"), ReportLine(5, "file missing"), ReportLine(6, "file missing"),
                                    "", "Lines with checksum errors were skipped."), objAnswers.Messages.Last())

                ' In week mode the previous button steps back seven days.
                f.btnPrevious.PerformClick()
                WaitLoaded(f)
                Assert.Equal(mdatDay.AddDays(-7), f.objDateTimePickerStartDay.Value.Date)
                ' Only the lead-in day falls in that week, and its single record only seeds, so no
                ' row shows.
                Assert.Empty(GridTexts(f))

                f.btnSelectDate.PerformClick()
                WaitLoaded(f)
                Assert.Equal(mdatDay.AddDays(3), f.objDateTimePickerStartDay.Value.Date)
                Assert.Equal(f.objDateTimePickerStartDay.Text, f.lstStartDay.Items(0))
                ' The calendar answer moved the start day, the list and picker agree, and the
                ' one-row day loads.
                Assert.Equal({"Action alarm relay=Yes"}, GridTexts(f))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FiltersHighlightingAndSortingChangeTheGrid()
        Using objFolder As LogFolder = StandardFolder(), objAnswers As New DialogAnswers(AddressOf DialogAnswers.ClickOK, StartDay(mdatDay))
            Using f As frmMain = OpenFolder(objFolder.Path)
                ' Alarm rows are red, fault rows yellow.
                Assert.Equal(Drawing.Color.Red, f.Gridview1.Rows(0).Cells(5).Style.BackColor)
                Assert.Equal(Drawing.Color.Yellow, f.Gridview1.Rows(1).Cells(5).Style.BackColor)

                ' Unchecking the alarm filter hides both relay rows, and the status counts only
                ' the rows still shown.
                f.chkFilterAlarms.Checked = False
                Assert.Equal({"Pipe 1 open=Yes", "Pipe 1 open=No"}, GridTexts(f))
                Assert.Equal("Events: 2", f.lblStatus.Text)
                f.chkFilterFaults.Checked = False
                ' With both filters off no row is left.
                Assert.Empty(GridTexts(f))
                f.chkFilterAlarms.Checked = True
                f.chkFilterFaults.Checked = True
                Assert.Equal(mastrDayRows, GridTexts(f))

                f.chkHighlighter.Checked = False
                ' Turning highlighting off hides the alarm-filter picture and turns the rows
                ' white.
                Assert.False(f.picFilterAlarms.Visible)
                Assert.Equal(Drawing.Color.White, f.Gridview1.Rows(0).Cells(5).Style.BackColor)

                ' Sorting by the text column groups the rows of each event type.
                f.Gridview1.Sort(f.Gridview1.Columns(5), System.ComponentModel.ListSortDirection.Ascending)
                Assert.Equal({"Fire alarm relay=Yes", "Fire alarm relay=No", "Pipe 1 open=Yes", "Pipe 1 open=No"}, GridTexts(f))
                ' Column 0 holds the row numbers, so sorting it descending reverses the load
                ' order.
                f.Gridview1.Sort(f.Gridview1.Columns(0), System.ComponentModel.ListSortDirection.Descending)
                Assert.Equal(mastrDayRows.Reverse(), GridTexts(f))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CopyPutsTheSelectedOrAllRowsOnTheClipboard()
        Using objFolder As LogFolder = StandardFolder(), objAnswers As New DialogAnswers(AddressOf DialogAnswers.ClickOK, StartDay(mdatDay))
            Using f As frmMain = OpenFolder(objFolder.Path)
                ' Only row 1, the first pipe row, is selected for the copy.
                f.Gridview1.Rows(1).Selected = True
                f.KopierenInZwischenablageToolStripMenuItem.PerformClick()
                Assert.Contains("Pipe 1 open", Clipboard.GetText())
                Assert.DoesNotContain("Fire alarm relay", Clipboard.GetText())

                f.AllesKopierenInZwischenablageToolStripMenuItem1.PerformClick()
                Assert.Contains("Fire alarm relay", Clipboard.GetText())
                ' Four rows copy to five non-empty lines.
                Assert.Equal(5, Clipboard.GetText().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)

                f.Gridview1.ClearSelection()
                f.KopierenInZwischenablageToolStripMenuItem1.PerformClick()
                ' Each copy ends with a message box; with nothing selected, the third copy only
                ' reports that nothing was copied.
                Assert.Equal({"The rows were copied to the clipboard.", "The rows were copied to the clipboard.",
                              "Nothing was copied. Please select rows first."}, objAnswers.Messages)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AChangeInTheFolderEndsTheSession()
        Using objFolder As LogFolder = StandardFolder(), objAnswers As New DialogAnswers(AddressOf DialogAnswers.ClickOK, StartDay(mdatDay))
            Using f As frmMain = OpenFolder(objFolder.Path)
                ' A new file in the open folder ends the session, and the status is polled for up
                ' to 20 seconds while messages are pumped.
                IO.File.WriteAllText(IO.Path.Combine(objFolder.Path, "new.txt"), "")
                Dim datEnd As Date = Now.AddSeconds(20)
                Do Until f.lblStatus.Text.StartsWith("The folder has changed") OrElse Now > datEnd
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                Loop
                Assert.Equal("The folder has changed or is no longer available. Please open a folder again.", f.lblStatus.Text)

                ' After the session ends, the next button neither reloads the grid nor starts the
                ' background load.
                f.btnNext.PerformClick()
                Assert.Equal(mastrDayRows, GridTexts(f))
                Assert.False(f.objBackgroundWorkerCheckfile.IsBusy)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheMainWindow()
        Dim f As frmMain = ShownMain()
        ' Exit closes the shown main window, which leaves it disposed.
        f.BeendenToolStripMenuItem.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

End Class
