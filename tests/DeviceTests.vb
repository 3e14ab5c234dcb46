Imports EventViewerNUx

''' <summary>
''' Each device type through the load: a day file with a first record, one that flips flags of two
''' event types, and one that flips them back.
''' </summary>
Public Class DeviceTests

    ''' <summary>
    ''' The one test day; every day file and the start-day answer use it.
    ''' </summary>
    Private Shared ReadOnly mdatDay As New Date(2026, 12, 11)

    Private Shared Function Rows(ByVal ParamArray astrLines() As String) As String()
        ' Answers are used in the order the dialogs open: OK on the first, then the start day set
        ' to mdatDay on the folder details dialog.
        Using objFolder As New LogFolder(), objAnswers As New DialogAnswers(AddressOf DialogAnswers.ClickOK, StartDay(mdatDay))
            objFolder.Day(mdatDay, astrLines)
            Using f As frmMain = OpenFolder(objFolder.Path)
                ' Each row becomes "text=value|type|device" from cells 5, 6, 7 and 2, the same
                ' shape Expected builds.
                Return f.Gridview1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Format("{0}={1}|{2}|{3}", r.Cells(5).Value, r.Cells(6).Value, r.Cells(7).Value, r.Cells(2).Value)).ToArray()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The three lines of a day: astrQuiet at 08:00, astrFlipped at 09:00, astrQuiet at 10:00.
    ''' </summary>
    Private Shared Function Day(ByVal astrQuiet() As String, ByVal astrFlipped() As String) As String()
        Dim astrLines As New List(Of String)
        ' Quiet, flipped, quiet: the first record only seeds, the second raises both events, and
        ' the third clears them, so exactly four rows result.
        For Each objItem In {New With {.Fields = astrQuiet, .Time = "08:00:00"}, New With {.Fields = astrFlipped, .Time = "09:00:00"},
                             New With {.Fields = astrQuiet, .Time = "10:00:00"}}
            astrLines.Add(DatedLine(objItem.Fields, mdatDay, objItem.Time))
        Next
        Return astrLines.ToArray()
    End Function

    Private Shared Function Expected(ByVal strDevice As String, ByVal strAlarm As String, ByVal intAlarmType As Integer, ByVal strFault As String) As String()
        ' Alarm before fault, Yes rows from 09:00, then No rows from 10:00; the fault row always
        ' has type 2 and the alarm its given type.
        Return {strAlarm & "=Yes|" & intAlarmType & "|" & strDevice, strFault & "=Yes|2|" & strDevice,
                strAlarm & "=No|" & intAlarmType & "|" & strDevice, strFault & "=No|2|" & strDevice}
    End Function

    Friend Shared Function Tss(ByVal intRelays As Integer, ByVal intPipes As Integer) As String()
        ' 28 fields: the relay bits are the fourth value of field 5 and the pipe bits the fourth
        ' value of field 6; Record fills the date and time fields with "0", which DatedLine
        ' overwrites.
        Return Record(28, 0, "5324", 3, "G", 4, "0;0", 5, "0;0;0;" & intRelays & ";0;0", 6, "0;0;0;" & intPipes & ";0;0")
    End Function

    Friend Shared Function Tts(ByVal strHash As String, ByVal intRelays As Integer, ByVal intStatus As Integer) As String()
        ' 38 fields with relays in field 10 and status as the second value of field 11; the other
        ' set fields are the same in the quiet and the flipped record.
        Return Record(38, 0, strHash, 3, "1", 4, "0;0", 6, "1", 10, intRelays, 11, "0;" & intStatus, 14, "1001", 16, "0;0", 25, "0;0", 26, "1002", 37, "0;0")
    End Function

    Friend Shared Function Tp4(ByVal strHash As String, ByVal intRelays As Integer, ByVal intStatus As Integer) As String()
        ' Same as Tts but with 40 fields, and the later fields shifted by one from index 26 on.
        Return Record(40, 0, strHash, 3, "1", 4, "0;0", 6, "1", 10, intRelays, 11, "0;" & intStatus, 14, "1001", 16, "0;0", 26, "0;0", 27, "1002", 39, "0;0")
    End Function

    Friend Shared Function Lsn(ByVal strHash As String, ByVal intRelays As Integer, ByVal intStatus As Integer) As String()
        ' 43 fields; relays are the first value of field 4 and status the second value of field
        ' 12.
        Return Record(43, 0, strHash, 3, "1", 4, intRelays & ";0", 8, "1", 12, "0;" & intStatus, 15, "1001", 26, "0;0", 29, "1002", 40, "0;0")
    End Function

    Friend Shared Function Tms(ByVal strHash As String, ByVal intAlarms As Integer) As String()
        ' 36 fields; the alarm bits are the first value of field 4.
        Return Record(36, 0, strHash, 3, "1", 4, intAlarms & ";0", 5, "1001", 28, "0;0;0", 30, "0;0", 33, "0;0")
    End Function

    Friend Shared Function Trs(ByVal strHash As String, ByVal int600D As Integer, ByVal int600E0 As Integer, ByVal int600E17 As Integer) As String()
        ' Field 18 holds 18 values; only the first and the last can be set, and fields 51 and 52
        ' carry 25 and 20 zeros.
        Dim abyt600E(17) As Integer
        abyt600E(0) = int600E0
        abyt600E(17) = int600E17
        Return Record(55, 0, strHash, 3, "1", 5, "1001", 17, "0;" & int600D & ";0", 18, String.Join(";", abyt600E),
                      51, String.Join(";", New Integer(24) {}), 52, String.Join(";", New Integer(19) {}))
    End Function

    <Fact>
    Public Sub SuperSens()
        Assert.Equal(Expected("TELRILOR SUPER·SENS", "Fire alarm relay", 1, "Pipe 1 open"), Rows(Day(Tss(0, 0), Tss(1, 1))))
    End Sub

    <Fact>
    Public Sub TopSens()
        Assert.Equal(Expected("TELRILOR TOP·SENS", "Detector 1 -  Fire alarm", 1, "Device -  Collective fault"), Rows(Day(Tts("37097", 0, 0), Tts("37097", 1, 8))))
    End Sub

    <Fact>
    Public Sub ProSensTp3()
        ' PRO·SENS TP3 uses the TOP·SENS record layout with its own hash, since modTP3 hands on to
        ' the TOP·SENS decoder.
        Assert.Equal(Expected("TELRILOR PRO·SENS TP3", "Detector 1 -  Fire alarm", 1, "Device -  Collective fault"), Rows(Day(Tts("22715", 0, 0), Tts("22715", 1, 8))))
    End Sub

    <Fact>
    Public Sub ProSensTp4()
        Assert.Equal(Expected("TELRILOR PRO·SENS TP4", "Detector 1 -  Fire alarm", 1, "Device -  Collective fault"), Rows(Day(Tp4("58245", 0, 0), Tp4("58245", 1, 8))))
    End Sub

    <Fact>
    Public Sub ProSensTp5()
        ' PRO·SENS TP5 uses the TP4 layout; only the hash differs.
        Assert.Equal(Expected("TELRILOR PRO·SENS TP5", "Detector 1 -  Fire alarm", 1, "Device -  Collective fault"), Rows(Day(Tp4("62173", 0, 0), Tp4("62173", 1, 8))))
    End Sub

    <Fact>
    Public Sub RackSens()
        ' The quiet record already has 64 in field 18's first value, while the flipped one clears
        ' it and puts 32 in field 17, and together this gives both Yes rows.
        Assert.Equal(Expected("TELRILOR RACK·SENS", "Fire alarm", 1, "Fault"), Rows(Day(Trs("1946", 0, 64, 0), Trs("1946", 32, 0, 0))))
    End Sub

    <Fact>
    Public Sub MicroSens()
        Assert.Equal(Expected("TELRILOR MICRO·SENS", "Fire alarm", 1, "Fault"), Rows(Day(Tms("60823", 0), Tms("60823", 160))))
    End Sub

    <Fact>
    Public Sub MicroSensLsn()
        ' MICRO·SENS LSNi uses the MICRO·SENS layout; value 160 in the alarm field raises both
        ' events.
        Assert.Equal(Expected("TELRILOR MICRO·SENS LSNi", "Fire alarm", 1, "Fault"), Rows(Day(Tms("30817", 0), Tms("30817", 160))))
    End Sub

    <Fact>
    Public Sub TopSensLsn()
        Assert.Equal(Expected("TELRILOR TOP·SENS LSNi", "Detector 1 -  Fire alarm", 1, "Device -  Collective fault"), Rows(Day(Lsn("10750", 0, 0), Lsn("10750", 128, 8))))
    End Sub

    <Fact>
    Public Sub ProSensLsn()
        Assert.Equal(Expected("TELRILOR PRO·SENS LSNi", "Detector 1 -  Fire alarm", 1, "Device -  Collective fault"), Rows(Day(Lsn("12087", 0, 0), Lsn("12087", 128, 8))))
    End Sub

    <Fact>
    Public Sub AlternateHashesDecodeLikeTheFirst()
        ' Each of these hashes maps to the same device type as the first hash of that type, so the
        ' rows match.
        Assert.Equal(Expected("TELRILOR TOP·SENS", "Detector 1 -  Fire alarm", 1, "Device -  Collective fault"), Rows(Day(Tts("42488", 0, 0), Tts("42488", 1, 8))))
        Assert.Equal(Expected("TELRILOR TOP·SENS LSNi", "Detector 1 -  Fire alarm", 1, "Device -  Collective fault"), Rows(Day(Lsn("44810", 0, 0), Lsn("44810", 128, 8))))
        Assert.Equal(Expected("TELRILOR PRO·SENS LSNi", "Detector 1 -  Fire alarm", 1, "Device -  Collective fault"), Rows(Day(Lsn("43459", 0, 0), Lsn("43459", 128, 8))))
    End Sub

    <Fact>
    Public Sub RackSensPsw()
        ' Here the flipped record sets the last value of field 18 instead of field 17, yet gives
        ' the same rows as RACK·SENS.
        Assert.Equal(Expected("TELRILOR RACK·SENS PSW", "Fire alarm", 1, "Fault"), Rows(Day(Trs("28974", 0, 64, 0), Trs("28974", 0, 0, 1))))
    End Sub

End Class
