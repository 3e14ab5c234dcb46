''' <summary>
''' Decodes one text record from a device into grid rows, writing a row only for a status flag whose
''' value has changed since the last record. Decoder_TTS checks and converts fixed fields of the
''' split record to bytes and serial strings, then loads them into the clsTP3 object mclsNew. Each
''' flag on mclsNew is compared with the matching flag on mclsOld, which holds the state last
''' reported. On a difference, mclsOld takes the new value and a row is appended to the caller's
''' grid. RestartClasses and the blnNewDev argument make the next call reload both objects from that
''' record, so it becomes the new baseline. All state sits in module fields, so every call and every
''' device number shares one mclsOld/mclsNew pair.
''' </summary>
Module modTTS

    '************************Constants***********************
    Private Const mstrSEPARATOR As String = ";"
    '************************************************************

    '************************Module variables************************
    Private mclsOld As New clsTP3
    ''' <summary>
    ''' mclsOld holds the flag values last written to the grid and mclsNew holds the latest decoded
    ''' record. They are created once with the module and shared by all Decoder_TTS calls whatever
    ''' intDeviceNum is passed. The cascade below writes mclsOld one property at a time, so it
    ''' always reflects what has already been reported.
    ''' </summary>
    Private mclsNew As New clsTP3
#Region "Modules"
#Region "Restart Classes"
    '--------------------------------------------------------- 
    ' Proc: RestartClasses
    ' Puspose: to restart the classes - retrigger all anunciated events  
    '--------------------------------------------------------- 
    Friend Sub RestartClasses()
        ' Only sets the flags. The reload happens on the next Decoder_TTS call, which sees either
        ' flag True, loads both objects from that record and clears both flags again.
        mclsNew.RestartClass = True
        mclsOld.RestartClass = True
    End Sub
#End Region

#Region "Value Convert"
    '--------------------------------------------------------- 
    ' Proc: ValueConvert
    ' Puspose: converts booleuan value (true/false) into string value 
    '          true = Alarm etc, false = Normal etc.
    '--------------------------------------------------------- 
    Private Function ValueConvert(ByVal blnValue As Boolean) As String

        ' Row value text comes from label captions on frmStrings rather than literals: Label9 for
        ' True and Label10 for False. A flag that went from False to True therefore shows Label9's
        ' caption in the strValue column.
        If blnValue Then
            Return frmStrings.Label9.Text
        End If
        Return frmStrings.Label10.Text

    End Function
#End Region

#Region "Decoder_TTS"

    ''' <summary>
    ''' aGrid is written from index lCount + 1 onward, and lCount is left pointing at the last row
    ''' filled, since every row pre-increments it. The caller must size aGrid so that all rows one
    ''' record can add fit, or the write past the end throws. The Catch then returns 0, but lCount
    ''' and the mclsOld flags already updated stay changed. strDate and strTime are used only as
    ''' display text. intDeviceNum is stored in each row and used for the device name in the
    ''' new-device row.
    ''' </summary>
    Friend Function Decoder_TTS(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, ByVal strDate As String, ByVal strTime As String,
                                  ByRef astrField() As String, ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean) As Long
        '---------------------------------------------------------
        'Comment:               This functon extracts the events from the astrField parameter
        'First parameter:       The data grid buffer, also affected by this function
        'Second parameter:      The index of the last grid entry, also affected by this function
        'Last parameter:        This is the flag indicating a new device; at startup or reconnect
        'Returncode:            1 if data was processed, otherwise 0
        '---------------------------------------------------------
        Dim abytDate(1) As Byte             'Date data
        ' Each array is declared with upper bound 1, so it holds exactly two bytes, indices 0 and
        ' 1. This matches the two-part split required below for each status field.
        Dim abytStatus0(1) As Byte          'Status 0 data
        Dim abytStatus1(1) As Byte          'Status 1 data
        Dim abyStatus2(1) As Byte           'Status 2 data
        Dim abytStatus4(1) As Byte          'Status 4 data
        Dim achrData() As String            'Data in seperate fields
        Dim blnDataPresent As Boolean = False   'General flag to see if data is present

        '*************Check that line contains data*************
        If astrField.GetUpperBound(0) < 37 Then
            ' The highest field index read is 37, so a record needs at least 38 fields. Shorter
            ' input is rejected before any field is touched.
            Return 0
        End If

        '---Retrieve data
        Try
            ' Spaces are removed from field 3. Later, only a result exactly one character long is
            ' added to the row date text, so an empty field or a longer one leaves the date text
            ' without a detector suffix.
            Dim strDetector As String = astrField(3).Replace(" ", "")
            '---Date
            achrData = astrField(4).Split(mstrSEPARATOR)
            ' Field 4 must split on ";" into exactly two parts. For example, "12;34" gives upper
            ' bound 1 and bytes 12 and 34, while "12" or "1;2;3" returns 0 without changing any
            ' state.
            If achrData.GetUpperBound(0) = 1 Then
                Dim lC1 As Long
                For lC1 = 0 To achrData.GetUpperBound(0)
                    ' CByte throws on a part that is not a number or lies outside 0 to 255, such
                    ' as "300". That exception lands in the Catch, so the call returns 0 before
                    ' mclsNew is touched.
                    abytDate(lC1) = CByte(achrData(lC1))
                Next lC1
            Else
                'Needed data not available
                Return 0
            End If

            '---Time
            Dim bytTimeHour As Byte = CByte(astrField(6))
            ' The hour and minute come from fields 6 and 10. The fields in between are not read. A
            ' non-numeric or out-of-range value throws into the Catch, just like the status bytes.
            Dim bytTimeMin As Byte = CByte(astrField(10))

            '---Status 0
            achrData = astrField(11).Split(mstrSEPARATOR)
            ' Status 0, and status 1, 2 and 4 below, use the same two-part rule as the date field.
            ' Any failure returns 0 before SetClassObjects runs, so a bad record never reaches
            ' mclsNew or mclsOld.
            If achrData.GetUpperBound(0) = 1 Then
                Dim lC1 As Long
                For lC1 = 0 To achrData.GetUpperBound(0)
                    abytStatus0(lC1) = CByte(achrData(lC1))
                Next lC1
            Else
                'Needed data not available
                Return 0
            End If

            '---Serial Number Device
            Dim strSerialDev As String = astrField(14).Replace(" ", "")
            ' Spaces are removed before the check, so "12 34" passes as "1234". An empty field
            ' fails IsNumeric and rejects the record.
            If Not IsNumeric(strSerialDev) Then
                'Incorrect serial number 
                Return 0
            End If

            '---Status 1
            achrData = astrField(16).Split(mstrSEPARATOR)
            If achrData.GetUpperBound(0) = 1 Then
                Dim lC1 As Long
                For lC1 = 0 To achrData.GetUpperBound(0)
                    abytStatus1(lC1) = CByte(achrData(lC1))
                Next lC1
            Else
                'Needed data not available
                Return 0
            End If

            '---Status 2
            achrData = astrField(25).Split(mstrSEPARATOR)
            If achrData.GetUpperBound(0) = 1 Then
                Dim lC1 As Long
                For lC1 = 0 To achrData.GetUpperBound(0)
                    abyStatus2(lC1) = CByte(achrData(lC1))
                Next lC1
            Else
                'Needed data not available
                Return 0
            End If

            '---Serial Number Event
            Dim strSerialEve As String = astrField(26).Replace(" ", "")
            ' The event serial from field 26 gets the same space removal and numeric check as the
            ' device serial. It is later stored in strSerialEve on device-wide rows.
            If Not IsNumeric(strSerialEve) Then
                'Incorrect serial number 
                Return 0
            End If

            '---Status 4
            achrData = astrField(37).Split(mstrSEPARATOR)
            If achrData.GetUpperBound(0) = 1 Then
                Dim lC1 As Long
                For lC1 = 0 To achrData.GetUpperBound(0)
                    abytStatus4(lC1) = CByte(achrData(lC1))
                Next lC1
            Else
                '*Needed data not available
                Return 0
            End If

            '---Download data to class
            If mclsNew.RestartClass Or mclsOld.RestartClass Or blnNewDev Then
                ' Both objects are loaded from the same record when a restart was requested or the
                ' caller flags a new device. This makes the record the starting point for the flag
                ' comparisons, instead of whatever state an earlier device or session left behind.
                mclsOld.SetClassObjects(abytDate, bytTimeHour, bytTimeMin, abytStatus0, strSerialDev, abytStatus1, abyStatus2, strSerialEve, abytStatus4)
                mclsNew.SetClassObjects(abytDate, bytTimeHour, bytTimeMin, abytStatus0, strSerialDev, abytStatus1, abyStatus2, strSerialEve, abytStatus4)
                ' Both restart flags are cleared right away, so only this one call takes the
                ' reload path. Another RestartClasses call is needed to take it again.
                mclsNew.RestartClass = False
                mclsOld.RestartClass = False
            End If
            ' mclsNew is loaded again, even after a reload just above, because the return value of
            ' this call decides whether any rows are produced. A False result ends the call with 0
            ' and no grid change.
            blnDataPresent = mclsNew.SetClassObjects(abytDate, bytTimeHour, bytTimeMin, abytStatus0, strSerialDev, abytStatus1, abyStatus2, strSerialEve, abytStatus4)

            '---Run though clsNew and fill to grid
            If blnDataPresent Then
                '---Initialize Grid data
                Dim lIScrollPosition As Long = lCount
                ' Date text, then " - ", then time text. When the cleaned detector field is a
                ' single character such as "A", a further " - A" is added. Every row from this
                ' record uses this same text.
                Dim strLongDate As String = strDate & " - " & strTime
                If strDetector.Length = 1 Then
                    strLongDate &= " - " & strDetector
                End If

                ' For a new device, an informational row naming the device comes first. Its text
                ' is Label24's caption joined to frmMain.GetDeviceName for intDeviceNum.
                If blnNewDev Then
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStrings.Label24.Text & ": " & frmMain.GetDeviceName(intDeviceNum)
                    aGrid(CInt(lCount)).strValue = ""
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN
                End If

                ' These three prefixes label the rows: the device-wide text, and the texts for
                ' detector 1 and detector 2. Each gets " - " here and another space when it is
                ' joined to a flag caption.
                Dim strDeviceText As String = frmStringsTTS.Label1.Text & " - "
                Dim strDetector1Text As String = frmStringsTTS.Label2.Text & " - "
                Dim strDetector2Text As String = frmStringsTTS.Label3.Text & " - "
                Dim blnFire As Boolean  'Temporary variable
                Dim intNumber As Byte  'Temporary variable
                Dim blnFiller As Boolean = False 'Flag to see if extra grid entreee is made

                'Number of detectors changed 
                intNumber = mclsNew.pNumberOfDetectors
                ' A change in detector count writes one INTERN row with the new count, for example
                ' "…: 2". It also sets blnFiller, which re-baselines both objects further down.
                If mclsOld.pNumberOfDetectors <> intNumber Then
                    mclsOld.pNumberOfDetectors = intNumber
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTTS.Label28.Text & ": " & CStr(intNumber)
                    aGrid(CInt(lCount)).strValue = ""
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN
                    blnFiller = True
                End If

                If mclsOld.pSerialDet1 <> mclsNew.pSerialDet1 Then
                    ' A changed detector 1 serial is reported only when it converts to a number
                    ' greater than zero. A serial that changes to 0 leaves mclsOld unchanged, so
                    ' the comparison is made again on each call but writes nothing. A non-numeric
                    ' serial makes CDbl throw into the Catch.
                    If CDbl(mclsNew.pSerialDet1) > 0 Then
                        mclsOld.pSerialDet1 = mclsNew.pSerialDet1
                        lCount += 1
                        aGrid(CInt(lCount)).strDate = strLongDate
                        aGrid(CInt(lCount)).intDevice = intDeviceNum
                        aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                        aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                        aGrid(CInt(lCount)).strText = strDetector1Text & " " &
                                                      frmStringsTTS.Label18.Text & ": " &
                                                      mclsNew.pSerialDet1
                        aGrid(CInt(lCount)).strValue = ""
                        aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN
                        blnFiller = True
                    End If
                End If

                ' Detector 2's serial follows the same rule as detector 1, including the
                ' greater-than-zero condition and the blnFiller flag.
                If mclsOld.pSerialDet2 <> mclsNew.pSerialDet2 Then
                    If CDbl(mclsNew.pSerialDet2) > 0 Then
                        mclsOld.pSerialDet2 = mclsNew.pSerialDet2
                        lCount += 1
                        aGrid(CInt(lCount)).strDate = strLongDate
                        aGrid(CInt(lCount)).intDevice = intDeviceNum
                        aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                        aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                        aGrid(CInt(lCount)).strText = strDetector2Text & " " &
                                                      frmStringsTTS.Label18.Text & ": " &
                                                      mclsNew.pSerialDet2
                        aGrid(CInt(lCount)).strValue = ""
                        aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN
                        blnFiller = True
                    End If
                End If

                'Was a serial number added to grid ? 
                If blnFiller Then
                    'Yes - init Old and New object to prevent anunctiation
                    mclsOld.SetClassObjects(abytDate, bytTimeHour, bytTimeMin, abytStatus0, strSerialDev, abytStatus1, abyStatus2, strSerialEve, abytStatus4)
                    ' Together with the call just above, this reloads mclsOld and mclsNew from the
                    ' same record whenever a count or serial row was written. Status flags carried
                    ' in that record therefore become the baseline for the next call rather than
                    ' producing rows now.
                    mclsNew.SetClassObjects(abytDate, bytTimeHour, bytTimeMin, abytStatus0, strSerialDev, abytStatus1, abyStatus2, strSerialEve, abytStatus4)
                End If

                '*** Cascade comparisions ***
                '---Status 0
                ' Relay1
                blnFire = mclsNew.pInfoAlarmRelay1
                ' Every block in the cascade follows one pattern: read the new flag, compare it
                ' with mclsOld, and on a difference copy it into mclsOld and append one row. For
                ' example, old False and new True gives one row showing Label9's caption. The same
                ' record sent again finds both equal and gives no row. Detector 1 rows store
                ' pSerialDet1 as strSerialEve instead of the event serial.
                If mclsOld.pInfoAlarmRelay1 <> blnFire Then
                    mclsOld.pInfoAlarmRelay1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label4.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS
                End If

                blnFire = mclsNew.pActionAlarmRelay1
                ' Action and fire flags are also typed ALARMS, while the fault relay flag below is
                ' typed FAULTS. The event type decides which class of event each row counts as in
                ' the grid.
                If mclsOld.pActionAlarmRelay1 <> blnFire Then
                    mclsOld.pActionAlarmRelay1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label5.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS
                End If


                blnFire = mclsNew.pFireAlarmRelay1
                If mclsOld.pFireAlarmRelay1 <> blnFire Then
                    mclsOld.pFireAlarmRelay1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label6.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS
                End If

                blnFire = mclsNew.pFaultRelay1
                If mclsOld.pFaultRelay1 <> blnFire Then
                    mclsOld.pFaultRelay1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label7.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                ' Relay2
                blnFire = mclsNew.pInfoAlarmRelay2
                ' The relay 2 flags reuse the relay 1 captions, Label4 to Label7, with the
                ' detector 2 prefix and pSerialDet2 as the row's event serial.
                If mclsOld.pInfoAlarmRelay2 <> blnFire Then
                    mclsOld.pInfoAlarmRelay2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label4.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS
                End If

                blnFire = mclsNew.pActionAlarmRelay2
                If mclsOld.pActionAlarmRelay2 <> blnFire Then
                    mclsOld.pActionAlarmRelay2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label5.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS
                End If

                blnFire = mclsNew.pFireAlarmRelay2
                If mclsOld.pFireAlarmRelay2 <> blnFire Then
                    mclsOld.pFireAlarmRelay2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label6.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS
                End If

                blnFire = mclsNew.pFaultRelay2
                If mclsOld.pFaultRelay2 <> blnFire Then
                    mclsOld.pFaultRelay2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label7.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                '---Status 2
                ' Relay 1
                blnFire = mclsNew.pAirflowTooSmall1
                ' Airflow too small and too large, for each detector, are always written as FAULTS
                ' rows. Label8 and Label9 captions are shared between the two detectors.
                If mclsOld.pAirflowTooSmall1 <> blnFire Then
                    mclsOld.pAirflowTooSmall1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label8.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pAirflowTooLarge1
                If mclsOld.pAirflowTooLarge1 <> blnFire Then
                    mclsOld.pAirflowTooLarge1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label9.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Relay 2
                blnFire = mclsNew.pAirflowTooSmall2
                If mclsOld.pAirflowTooSmall2 <> blnFire Then
                    mclsOld.pAirflowTooSmall2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label8.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pAirflowTooLarge2
                If mclsOld.pAirflowTooLarge2 <> blnFire Then
                    mclsOld.pAirflowTooLarge2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label9.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                ' The per-detector communication error flags use Label10 with the detector prefix.
                ' The device-wide communication error below reuses Label10 with the device prefix
                ' and the event serial.
                blnFire = mclsNew.pCommunicationErrorDet1
                If mclsOld.pCommunicationErrorDet1 <> blnFire Then
                    mclsOld.pCommunicationErrorDet1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label10.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pCommunicationErrorDet2
                If mclsOld.pCommunicationErrorDet2 <> blnFire Then
                    mclsOld.pCommunicationErrorDet2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label10.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                ' Device-wide flags from here on store pSerialEve instead of a detector serial.
                ' They use either the device prefix or, for the cut-off states, Label21's caption.
                blnFire = mclsNew.pCommunicationError
                If mclsOld.pCommunicationError <> blnFire Then
                    mclsOld.pCommunicationError = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = strDeviceText & " " & frmStringsTTS.Label10.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pCollectiveFault
                If mclsOld.pCollectiveFault <> blnFire Then
                    mclsOld.pCollectiveFault = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = strDeviceText & " " & frmStringsTTS.Label11.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                ' Cut-off present, cut-off switched off and, further down, alternative sensitivity
                ' are typed STATES rather than FAULTS or ALARMS. A True value here marks a
                ' condition, not an error.
                blnFire = mclsNew.pCutOffPresent
                If mclsOld.pCutOffPresent <> blnFire Then
                    mclsOld.pCutOffPresent = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTTS.Label21.Text & " " & frmStringsTTS.Label19.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                blnFire = mclsNew.pCutOffSwitchedOff
                If mclsOld.pCutOffSwitchedOff <> blnFire Then
                    mclsOld.pCutOffSwitchedOff = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTTS.Label21.Text & " - " & frmStringsTTS.Label20.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                ' A cut-off fault is reported as a device FAULTS row using Label12, separate from
                ' the two cut-off STATES rows above.
                blnFire = mclsNew.pCutOffFault
                If mclsOld.pCutOffFault <> blnFire Then
                    mclsOld.pCutOffFault = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = strDeviceText & " " & frmStringsTTS.Label12.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                '---Status 3
                'Detector 1
                blnFire = mclsNew.pDetectorDefective1
                ' The status 3 flags for detector 1 (defective, program fault, dusty, pressure and
                ' airflow limit) use captions Label13 to Label17. Detector 2 repeats them in the
                ' same order.
                If mclsOld.pDetectorDefective1 <> blnFire Then
                    mclsOld.pDetectorDefective1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label13.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pProgramFault1
                If mclsOld.pProgramFault1 <> blnFire Then
                    mclsOld.pProgramFault1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label14.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pDetectorDusty1
                If mclsOld.pDetectorDusty1 <> blnFire Then
                    mclsOld.pDetectorDusty1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label15.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pPressurePoti1
                If mclsOld.pPressurePoti1 <> blnFire Then
                    mclsOld.pPressurePoti1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label16.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pAirflowLimit1
                If mclsOld.pAirflowLimit1 <> blnFire Then
                    mclsOld.pAirflowLimit1 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = strDetector1Text & " " & frmStringsTTS.Label17.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Detector 2
                blnFire = mclsNew.pDetectorDefective2
                ' Detector 2's status 3 flags mirror detector 1's blocks, differing only in
                ' prefix, event serial and the mclsOld property each one updates.
                If mclsOld.pDetectorDefective2 <> blnFire Then
                    mclsOld.pDetectorDefective2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label13.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pProgramFault2
                If mclsOld.pProgramFault2 <> blnFire Then
                    mclsOld.pProgramFault2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label14.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pDetectorDusty2
                If mclsOld.pDetectorDusty2 <> blnFire Then
                    mclsOld.pDetectorDusty2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label15.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pPressurePoti2
                If mclsOld.pPressurePoti2 <> blnFire Then
                    mclsOld.pPressurePoti2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label16.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                blnFire = mclsNew.pAirflowLimit2
                If mclsOld.pAirflowLimit2 <> blnFire Then
                    mclsOld.pAirflowLimit2 = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = strDetector2Text & " " & frmStringsTTS.Label17.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                '---Status 4
                blnFire = mclsNew.pAltSensitivity
                ' Alternative sensitivity is the last flag in the cascade. Its row text is only
                ' Label23's caption, with no device or detector prefix.
                If mclsOld.pAltSensitivity <> blnFire Then
                    mclsOld.pAltSensitivity = blnFire
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLongDate
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTTS.Label23.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnFire)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                If lCount > lIScrollPosition Then
                End If

                ' Returns 1 whenever the data loaded into mclsNew, even if no flag changed and
                ' lCount was not advanced. The caller can compare lCount with its earlier value to
                ' find out how many rows were added.
                Return 1
            Else
                ' A False result from SetClassObjects returns 0 before any row is written. Restart
                ' handling and the two SetClassObjects loads above have already run by then.
                Return 0
            End If

        Catch ex As Exception
            ' Any conversion or array-bound exception in the Try ends here with 0. Changes already
            ' made to mclsOld, mclsNew, lCount and aGrid in this call are not undone.
            Return 0
        End Try
    End Function
#End Region

#Region "Detector Object Resets"

    ''' <summary>
    ''' Clears the same twelve detector flags on mclsOld that the cascade compares for detector 1 or
    ''' detector 2. After that, any of those flags that is True on mclsNew is reported as a change
    ''' on the next Decoder_TTS call. Device-wide flags, serials and the detector count are left as
    ''' they are.
    ''' </summary>
    Private Sub ResetOldDetectorObjects(ByVal intDetectorNumber As Integer)
        With mclsOld
            ' Only 1 and 2 are matched, so any other detector number leaves mclsOld unchanged.
            Select Case intDetectorNumber
                Case 1
                    .pFireAlarmRelay1 = False
                    .pActionAlarmRelay1 = False
                    .pInfoAlarmRelay1 = False
                    .pFaultRelay1 = False
                    .pAirflowTooSmall1 = False
                    .pAirflowTooLarge1 = False
                    .pCommunicationErrorDet1 = False
                    .pDetectorDefective1 = False
                    .pProgramFault1 = False
                    .pDetectorDusty1 = False
                    .pPressurePoti1 = False
                    .pAirflowLimit1 = False
                Case 2
                    .pFireAlarmRelay2 = False
                    .pActionAlarmRelay2 = False
                    .pInfoAlarmRelay2 = False
                    .pFaultRelay2 = False
                    .pAirflowTooSmall2 = False
                    .pAirflowTooLarge2 = False
                    .pCommunicationErrorDet2 = False
                    .pDetectorDefective2 = False
                    .pProgramFault2 = False
                    .pDetectorDusty2 = False
                    .pPressurePoti2 = False
                    .pAirflowLimit2 = False
            End Select
        End With
    End Sub

#End Region
#End Region
End Module
