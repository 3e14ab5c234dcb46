''' <summary>
''' Decodes one TSS log record (already split into text fields) into rows of the shared event grid,
''' and writes a row only for status flags that changed since the last record. The module keeps two
''' clsTSS instances. mclsNew is refilled from every record's archive, machine and alarm bytes.
''' mclsOld holds the last value reported for each flag and is updated one flag at a time as change
''' rows are written. RestartClasses only raises flags; the next Decoder_TSS call sees them and
''' seeds both instances from that record's bytes before comparing. One pair of instances serves
''' every device number passed in.
''' </summary>
Module modTSS
    ''' <summary>
    ''' Passed through Convert.ToChar before each Split, so it must stay exactly one character long
    ''' or every decode fails in the catch block.
    ''' </summary>
    Private Const mstrSEPARATOR As String = ";"
    ''' <summary>
    ''' Holds the last reported value of each flag. Decoder_TSS changes a property here only when it
    ''' writes a grid row for it, so the next record is compared against what was last shown.
    ''' </summary>
    Private mclsOld As New clsTSS
    ''' <summary>
    ''' Receives the bytes of every record that parses, through SetClassObjects. Its boolean
    ''' properties are the current values that get compared against mclsOld.
    ''' </summary>
    Private mclsNew As New clsTSS

    '   RESET CLASSES
    '   ----------------------
    Friend Sub RestartClasses()
        ' Only marks both instances. The reseeding itself happens at the start of the next
        ' Decoder_TSS call, so nothing changes until another record is decoded.
        mclsNew.RestartClass = True
        mclsOld.RestartClass = True
    End Sub

    '   CONVERT BOOLEAN VALUE IN STRING VALUE
    '   -------------------------------------
    Private Function ValueConvert(ByVal blnValue As Boolean) As String
        ' Maps a flag value to one of two display labels from frmStrings. Every change row uses it
        ' to fill strValue, so true and false always appear as those two label texts.
        If blnValue Then
            Return frmStrings.Label9.Text
        End If

        Return frmStrings.Label10.Text
    End Function

    ''' <summary>
    ''' Returns 1 when mclsNew accepts the record's bytes, and 0 on a short field array, malformed
    ''' byte lists or any exception. Rows go into aGrid starting at lCount + 1, and lCount is
    ''' advanced ByRef. Afterward it is the index of the last filled row, and the caller must give
    ''' aGrid room for one row per changed flag plus an optional device row.
    ''' </summary>
    Friend Function Decoder_TSS(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, _
                                ByVal strDate As String, ByVal strTime As String, ByRef astrField() As String, _
                                ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean) As Long

        Dim hArchives(1) As Byte
        Dim hMachine(5) As Byte
        Dim hAlarm(5) As Byte
        Dim astrTemp() As String
        Dim strLED As String
        Dim blnValue As Boolean
        Dim lIndex As Long
        Dim lCntIdle As Long
        Dim strTemp As String

        ' Set first so that every early Exit Function below reports the record as not decoded.
        Decoder_TSS = 0
        ' At least 28 fields (indices 0 to 27) are required even though only fields 3 to 6 are
        ' read here. A shorter record returns 0 without touching the grid or either instance.
        If astrField.GetUpperBound(0) < 27 Then Exit Function

        Try
            ' All spaces are removed, so a field of " A " becomes "A" and can still pass the
            ' one-character LED test used when building the timestamp.
            strLED = astrField(3).Replace(" ", "")
            ' Field 4 must hold exactly two byte values. For example, "3;7" gives an upper bound
            ' of 1 and fills hArchives with 3 and 7, while "3;7;1" gives 2 and the method returns
            ' 0.
            astrTemp = astrField(4).Split(Convert.ToChar(mstrSEPARATOR))   'Splitting for archives area
            If astrTemp.GetUpperBound(0) = 1 Then
                For lIndex = 0 To astrTemp.GetUpperBound(0)
                    ' CByte throws on text that is not numeric or is outside 0 to 255. The catch
                    ' block turns that into a return of 0 before any row is written.
                    hArchives(lIndex) = CByte(astrTemp(lIndex))
                Next lIndex
            Else
                Exit Function
            End If

            ' Field 5 must split into exactly six values (upper bound 5), matching hMachine's six
            ' elements. Any other count ends the decode with 0.
            astrTemp = astrField(5).Split(Convert.ToChar(mstrSEPARATOR))   'Splitting for machine area
            If astrTemp.GetUpperBound(0) = 5 Then
                For lIndex = 0 To astrTemp.GetUpperBound(0)
                    hMachine(lIndex) = CByte(astrTemp(lIndex))
                Next lIndex
            Else
                Exit Function
            End If

            ' Field 6 follows the same six-value rule as the machine area and fills hAlarm.
            astrTemp = astrField(6).Split(Convert.ToChar(mstrSEPARATOR))   'Splitting for alarm area
            If astrTemp.GetUpperBound(0) = 5 Then
                For lIndex = 0 To astrTemp.GetUpperBound(0)
                    hAlarm(lIndex) = CByte(astrTemp(lIndex))
                Next lIndex
            Else
                Exit Function
            End If

            ' Runs after a restart request, or on the first call if clsTSS starts with
            ' RestartClass set. Both instances get the same bytes from this record, so the
            ' comparisons below begin from this record rather than from state left over from
            ' before the restart.
            If mclsNew.RestartClass Or mclsOld.RestartClass Then
                mclsOld.SetClassObjects(hArchives, hMachine, hAlarm)
                mclsNew.SetClassObjects(hArchives, hMachine, hAlarm)
                ' Both flags are cleared together, so the seeding happens only once per
                ' RestartClasses call.
                mclsNew.RestartClass = False
                mclsOld.RestartClass = False
            End If

            ' The return value of SetClassObjects decides the whole outcome. On False, no rows are
            ' written, mclsOld is left alone and the method returns 0.
            If mclsNew.SetClassObjects(hArchives, hMachine, hAlarm) Then
                ' Remembers the row count on entry, so lCount > lCntIdle can tell whether this
                ' record produced any rows.
                lCntIdle = lCount

                ' Builds the text shared by every row of this record. For example, strDate "D",
                ' strTime "T" and LED "A" give "D - T - A". An LED value that is empty or longer
                ' than one character is left out, giving "D - T".
                strTemp = strDate & " - " & strTime

                If strLED.Length = 1 Then
                    strTemp &= " - " & strLED
                End If

                '---------------------------------------------------------------
                If blnNewDev Then
                    ' When the caller marks a new device, a header row of type INTERN goes in
                    ' first, ahead of any flag rows from the same record. Its strValue is left
                    ' empty.
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    ' Joins the frmStrings label with the name that frmMain returns for this
                    ' device number.
                    aGrid(lCount).strText = frmStrings.Label24.Text & ": " & _
                                            frmMain.GetDeviceName(intDeviceNum)
                    aGrid(lCount).strValue = ""
                    aGrid(lCount).intEventType = frmMain.ETYPE.INTERN

                End If

                '---------------------------------------------------------------------
                '  ALARM AND RELAY
                '---------------------------------------------------------------------
                '   INFO ALARM RELAY
                '   -----------------
                blnValue = mclsNew.pInfoAlarmRelay
                ' Every flag block below follows this pattern. Compare mclsNew with mclsOld; on a
                ' difference, copy the new value into mclsOld first and then append one row.
                ' Because mclsOld is updated per flag, a flag that stays unchanged in later
                ' records produces no further rows.
                If mclsOld.pInfoAlarmRelay <> blnValue Then
                    mclsOld.pInfoAlarmRelay = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label27.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    ' The three relay blocks are the only ones in the file typed ALARMS. The rest
                    ' are FAULTS or STATES.
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
                End If

                '   ACTION ALARM RELAY
                '   ------------------
                blnValue = mclsNew.pActionAlarmRelay
                ' Same change-then-append pattern as above, for the action relay. Its row also
                ' carries the ALARMS type.
                If mclsOld.pActionAlarmRelay <> blnValue Then
                    mclsOld.pActionAlarmRelay = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label26.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
                End If

                '   FIRE ALARM RELAY
                '   ---------------
                blnValue = mclsNew.pFireAlarmRelay
                ' Fire relay change. Its row is labelled with Label25 of frmStringsTSS.
                If mclsOld.pFireAlarmRelay <> blnValue Then
                    mclsOld.pFireAlarmRelay = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label25.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
                End If

                '  FAULT RELAY 1
                '  --------------
                blnValue = mclsNew.pFaultRelay1
                ' First of the blocks typed FAULTS. The row order within a record follows the
                ' order of these blocks, not the bit order in the bytes.
                If mclsOld.pFaultRelay1 <> blnValue Then
                    mclsOld.pFaultRelay1 = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label28.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '     PIPE 1 OPEN
                '  ----------------
                blnValue = mclsNew.pPipe1Open
                ' Pipe open and pipe close are tracked as two independent flags. A record where
                ' both change produces two rows.
                If mclsOld.pPipe1Open <> blnValue Then
                    mclsOld.pPipe1Open = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label1.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '     PIPE 1 CLOSE
                '  ----------------
                blnValue = mclsNew.pPipe1Close
                ' Tracked separately from the open flag above, so it only writes a row when its
                ' own value differs from mclsOld.
                If mclsOld.pPipe1Close <> blnValue Then
                    mclsOld.pPipe1Close = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label3.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '     SENSOR 1 DAMAGE
                '  --------------------
                blnValue = mclsNew.pSensor1Damage
                ' Sensor damage change. Written as a FAULTS row with its own frmStringsTSS label.
                If mclsOld.pSensor1Damage <> blnValue Then
                    mclsOld.pSensor1Damage = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label5.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '     TEMP SENSOR DAMAGE
                '  --------------------
                blnValue = mclsNew.pTempSensorDamage
                ' Temperature sensor damage, compared and reported on its own like every other
                ' flag.
                If mclsOld.pTempSensorDamage <> blnValue Then
                    mclsOld.pTempSensorDamage = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label7.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '     PRESSURE SENSOR DAMAGE
                '  --------------------------
                blnValue = mclsNew.pPressureSensorDamage
                ' Pressure sensor damage follows the same rule: one row per change, none while the
                ' value holds.
                If mclsOld.pPressureSensorDamage <> blnValue Then
                    mclsOld.pPressureSensorDamage = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label8.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '     NO INITIAL VALUE
                '  -----------------------
                blnValue = mclsNew.pNoInitialValue
                ' No-initial-value flag. Rows here use Label9 of frmStringsTSS, which is a
                ' different form from the frmStrings labels used by ValueConvert.
                If mclsOld.pNoInitialValue <> blnValue Then
                    mclsOld.pNoInitialValue = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label9.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '     ERROR INITIAL VALUE SAVING
                '  -------------------------------
                blnValue = mclsNew.pErrorInitialValueSaving
                ' Initial-value saving error. It is reported as a FAULTS row whenever it toggles.
                If mclsOld.pErrorInitialValueSaving <> blnValue Then
                    mclsOld.pErrorInitialValueSaving = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label10.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '     DRIFT WARNING
                '  ---------------------
                blnValue = mclsNew.pDriftWarning
                ' Drift warning is one of the few flags typed STATES, while the drift failure
                ' below is typed FAULTS, so the two land in different event categories.
                If mclsOld.pDriftWarning <> blnValue Then
                    mclsOld.pDriftWarning = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label11.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.STATES
                End If

                '     DRIFT FAILURE
                ' --------------------
                blnValue = mclsNew.pDriftFailure
                ' Drift failure change, reported as a FAULTS row.
                If mclsOld.pDriftFailure <> blnValue Then
                    mclsOld.pDriftFailure = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label12.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '   FAULT DETECTOR 1
                ' ------------------
                blnValue = mclsNew.pFaultDetector1
                ' Detector fault change, written with the FAULTS type.
                If mclsOld.pFaultDetector1 <> blnValue Then
                    mclsOld.pFaultDetector1 = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label13.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                ' WRONG DETECTOR TYPE
                '--------------------
                blnValue = mclsNew.pWrongDetectorType1
                ' Wrong-detector-type change. Its label comes from Label15 of frmStringsTSS.
                If mclsOld.pWrongDetectorType1 <> blnValue Then
                    mclsOld.pWrongDetectorType1 = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label15.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                ' SMOKE SIGNAL INVALID
                '---------------------
                blnValue = mclsNew.pSmokeSignalInvalid1
                ' Smoke-signal-invalid change. This is the last block before the machine-state
                ' flags.
                If mclsOld.pSmokeSignalInvalid1 <> blnValue Then
                    mclsOld.pSmokeSignalInvalid1 = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label17.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '---------------------------------------------------------------------
                '  MACHINE
                '---------------------------------------------------------------------
                '   SENSITIVITY CHANGED
                '  --------------------
                blnValue = mclsNew.pSensitivityChanged
                ' Sensitivity change is reported as a STATES row in both directions, so a return
                ' to False also appears in the grid.
                If mclsOld.pSensitivityChanged <> blnValue Then
                    mclsOld.pSensitivityChanged = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label19.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.STATES
                End If

                '   DIRECT MODE
                '  ------------
                blnValue = mclsNew.pDirectMode
                ' Direct-mode change, typed STATES.
                If mclsOld.pDirectMode <> blnValue Then
                    mclsOld.pDirectMode = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label20.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.STATES
                End If

                ' POWER SUPPLY FAILURE
                '--------------------
                blnValue = mclsNew.pPowerSupplyFailure
                ' Power supply failure change, typed FAULTS even though it sits among the machine
                ' flags.
                If mclsOld.pPowerSupplyFailure <> blnValue Then
                    mclsOld.pPowerSupplyFailure = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label21.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '   POWER ON RESET
                ' -------------------
                blnValue = mclsNew.pPowerOnReset
                ' Power-on reset change, typed STATES.
                If mclsOld.pPowerOnReset <> blnValue Then
                    mclsOld.pPowerOnReset = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label22.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.STATES
                End If

                '   WATCHDOG ACTIVATED
                ' -------------------
                blnValue = mclsNew.pWatchDogActivated
                ' Watchdog change, typed FAULTS.
                If mclsOld.pWatchDogActivated <> blnValue Then
                    mclsOld.pWatchDogActivated = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label23.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '   RESET DETECTED
                '------------------
                blnValue = mclsNew.pResetDetected
                ' Last flag compared for a record. Its label is Label24 of frmStringsTSS, a
                ' different form from the Label24 of frmStrings used for the new-device row.
                If mclsOld.pResetDetected <> blnValue Then
                    mclsOld.pResetDetected = blnValue
                    lCount += 1
                    aGrid(lCount).strDate = strTemp
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTSS.Label24.Text
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                If lCount > lCntIdle Then
                End If

                ' Reports success even when no flag changed and no row was added.
                Decoder_TSS = 1
                Exit Function
            End If

            ' Reached only when SetClassObjects returned False.
            Decoder_TSS = 0
        Catch ex As Exception
            ' Any exception ends with 0. Rows already appended, lCount increments already made and
            ' mclsOld properties already updated before the exception all stay in place.
            Decoder_TSS = 0
            Exit Function
        End Try

    End Function

End Module
