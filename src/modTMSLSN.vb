' Decodes one parsed device record of at least 36 text fields into register bytes and passes them
' to a pair of clsTMS instances. It then appends a grid row for each status flag whose value
' differs between the two instances. mclsNew is loaded from the current record, and mclsOld keeps
' the last reported value of each flag. After a change is reported, the old flag is overwritten so
' the same change is not emitted again. Both instances are module fields kept across calls, so
' RestartClasses or blnNewDev reload them together before comparing. Decoder_TMSLSN returns 1 when
' loading mclsNew succeeds and 0 otherwise, and passes new rows back through aGrid and lCount.
Option Explicit On

Module modTMSLSN

    ''' <summary>
    ''' Separator inside multi-value fields; for example "3;128" splits into the two parts "3" and
    ''' "128".
    ''' </summary>
    Const mstrSEPARATOR As String = ";"

    ''' <summary>
    ''' Holds the last reported state; each flag is compared against mclsNew and overwritten one at
    ''' a time as its change is written to the grid.
    ''' </summary>
    Dim mclsOld As New clsTMS
    ''' <summary>
    ''' Reloaded from the current record on every call that gets past field validation.
    ''' </summary>
    Dim mclsNew As New clsTMS

    '=================================================================
    Friend Sub RestartClasses()

        mclsNew.RestartClass = True
        mclsOld.RestartClass = True

    End Sub

    '=================================================================
    Private Function ValueConvert(blnValue As Boolean) As String

        If (blnValue) Then
            Return frmStrings.Label9.Text
        Else
            Return frmStrings.Label10.Text
        End If

    End Function

    '=================================================================
    Friend Function Decoder_TMSLSN(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, ByVal strDate As String, ByVal strTime As String, ByRef astrField() As String, ByVal intDeviceNum As Integer, blnNewDev As Boolean) As Long

        ' Upper bounds, not lengths: (1) holds two bytes and (2) holds three, matching the part
        ' counts checked below.
        Dim aAlarmControlReg(1) As Byte
        Dim aAirmonSensit(2) As Byte
        Dim aRoomIdentReg(1) As Byte
        Dim byAirmon_Error(1) As Byte
        ' Reused for the split parts of each multi-value field.
        Dim byTmpArr() As String
        Dim byStru As Byte
        Dim strAzubiCode As String
        Dim strTemp As String
        Dim i As Long
        Dim blnValue As Boolean
        ' Set only when a serial change is reported; it triggers the reload of both instances
        ' further down.
        Dim blnChangeDate As Boolean = False
        Dim strLine As String
        Dim strName As String

        ' Fields 0 to 35 must exist, so a record with fewer than 36 fields returns 0 before either
        ' instance is touched.
        If astrField.GetUpperBound(0) < 35 Then
            Return 0
        End If

        Try
            ' Spaces are removed here; the code is used only as a suffix on the timestamp, and
            ' only when exactly one character remains.
            strAzubiCode = astrField(3).Replace(" ", "")

            ' Field 4 must split into exactly two parts (upper bound 1). Each part goes through
            ' CByte, so a non-numeric part or a value outside 0..255 throws and the Catch returns
            ' 0.
            byTmpArr = astrField(4).Split(CChar(mstrSEPARATOR))
            If byTmpArr.GetUpperBound(0) = 1 Then
                For i = 0 To byTmpArr.GetUpperBound(0)
                    aAlarmControlReg(CInt(i)) = CByte(byTmpArr(CInt(i)))
                Next
            Else
                Return 0
            End If

            ' Field 5 is passed on as text, spaces removed, but must still be numeric. This and
            ' the other early returns all happen before the instances change.
            strTemp = astrField(5).Replace(" ", "")
            If IsNumeric(strTemp) = False Then
                Return 0
            End If

            ' Field 28 must have exactly three parts, for example "1;2;3", filling
            ' aAirmonSensit(0..2).
            byTmpArr = astrField(28).Split(CChar(mstrSEPARATOR))
            If byTmpArr.GetUpperBound(0) = 2 Then
                For i = 0 To byTmpArr.GetUpperBound(0)
                    aAirmonSensit(CInt(i)) = CByte(byTmpArr(CInt(i)))
                Next
            Else
                Return 0
            End If

            ' Field 29 is a single byte; for example "300" overflows CByte and leads to the Catch.
            byStru = CByte(astrField(29))

            ' Field 30 must have exactly two parts, the same rule as field 4.
            byTmpArr = astrField(30).Split(CChar(mstrSEPARATOR))
            If byTmpArr.GetUpperBound(0) = 1 Then
                For i = 0 To byTmpArr.GetUpperBound(0)
                    aRoomIdentReg(CInt(i)) = CByte(byTmpArr(CInt(i)))
                Next
            Else
                Return 0
            End If

            ' Field 33 must have exactly two parts. Fields 6 to 27, 31, 32, 34 and 35 are not
            ' read, but the length check above still requires them.
            byTmpArr = astrField(33).Split(CChar(mstrSEPARATOR))
            If byTmpArr.GetUpperBound(0) = 1 Then
                For i = 0 To byTmpArr.GetUpperBound(0)
                    byAirmon_Error(CInt(i)) = CByte(byTmpArr(CInt(i)))
                Next
            Else
                Return 0
            End If

            'Umrechnungen
            If mclsNew.RestartClass = True Or mclsOld.RestartClass = True Or blnNewDev Then
                ' On a restart request or a new device, both instances receive identical values
                ' before the comparison below. The flags are cleared afterwards, so this reload
                ' repeats only after another RestartClasses call or another blnNewDev.
                mclsOld.SetClassObjects(aAlarmControlReg, strTemp, aAirmonSensit, byStru, aRoomIdentReg, byAirmon_Error)
                mclsNew.SetClassObjects(aAlarmControlReg, strTemp, aAirmonSensit, byStru, aRoomIdentReg, byAirmon_Error)
                mclsNew.RestartClass = False
                mclsOld.RestartClass = False

            End If

            ' mclsNew is loaded again, and its Boolean result gates all reporting. On False no
            ' rows are added, mclsOld is left as it was, and the function returns 0.
            If mclsNew.SetClassObjects(aAlarmControlReg, strTemp, aAirmonSensit, byStru, aRoomIdentReg, byAirmon_Error) = True Then

                ' With strDate "D" and strTime "T" this gives "D - T". A one-character code "7"
                ' extends it to "D - T - 7"; a code of any other length is left out.
                strLine = strDate & " - " & strTime

                If strAzubiCode.Length = 1 Then
                    strLine = strLine & " - " & strAzubiCode
                End If

                ''Reset bei Reset Meldung
                If blnNewDev Then
                    ' A device row of type INTERN, with the device name and an empty value, is
                    ' placed before any serial or flag rows of the same record.
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStrings.Label24.Text & ": " & frmMain.GetDeviceName(intDeviceNum)
                    aGrid(CInt(lCount)).strValue = ""
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN
                End If

                ' A serial change is reported only when the new serial parses as a number above
                ' zero. Non-numeric text makes CDbl throw, leading to the Catch. A zero value
                ' leaves mclsOld.pSerialDev unchanged, so the same comparison happens again on the
                ' next call.
                If mclsOld.pSerialDev <> mclsNew.pSerialDev Then
                    If CDbl(mclsNew.pSerialDev) > 0 Then
                        mclsOld.pSerialDev = mclsNew.pSerialDev
                        lCount += 1
                        aGrid(CInt(lCount)).strDate = strLine
                        aGrid(CInt(lCount)).intDevice = intDeviceNum
                        aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                        aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                        aGrid(CInt(lCount)).strText = frmStringsTMS.Label18.Text & ": " & mclsNew.pSerialDev
                        aGrid(CInt(lCount)).strValue = ""
                        aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN
                        blnChangeDate = True
                    End If
                End If

                If blnChangeDate Then
                    ' After a reported serial change, both instances are reloaded with this record
                    ' before the flag checks that follow.
                    mclsOld.SetClassObjects(aAlarmControlReg, strTemp, aAirmonSensit, byStru, aRoomIdentReg, byAirmon_Error)
                    mclsNew.SetClassObjects(aAlarmControlReg, strTemp, aAirmonSensit, byStru, aRoomIdentReg, byAirmon_Error)
                End If


                'Alarm Kontrol Register
                blnValue = mclsNew.pActionAlarm
                ' Each flag below follows the same order: compare new against old, overwrite the
                ' old value, then append one row. A flag that keeps its value over many records
                ' therefore produces a row only on the record where it changes.
                If mclsOld.pActionAlarm <> blnValue Then
                    mclsOld.pActionAlarm = blnValue

                    'Add to Grid
                    lCount += 1
                    ' Every row repeats the timestamp line, the device number and both serial
                    ' values taken from mclsNew, so the caller can group rows by record.
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label12.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    ' The event type sorts rows into ALARMS, FAULTS, STATES or INTERN. Only the
                    ' text label and this type differ between the checks.
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS
                End If

                'Feueralarm
                blnValue = mclsNew.pFireAlarm
                If mclsOld.pFireAlarm <> blnValue Then
                    mclsOld.pFireAlarm = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label13.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS
                End If

                'Störung Airflow
                blnValue = mclsNew.pFault
                ' A fault row shows the value text for both directions, so clearing a fault adds a
                ' row with the False text.
                If mclsOld.pFault <> blnValue Then
                    mclsOld.pFault = blnValue


                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label14.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Feuerschicht
                For i = 0 To 4
                    ' The five indexed flags 0 to 4 are reported under the letters A to E; for
                    ' example, a change at index 2 produces the text of Label16 followed by " C".
                    blnValue = mclsNew.pFirePlace(CInt(i))
                    If mclsOld.pFirePlace(CInt(i)) <> blnValue Then
                        mclsOld.pFirePlace(CInt(i)) = blnValue

                        'Add to Grid
                        lCount += 1
                        aGrid(CInt(lCount)).strDate = strLine
                        aGrid(CInt(lCount)).intDevice = intDeviceNum
                        aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                        aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve

                        Select Case i
                            Case 0
                                strName = "A"
                            Case 1
                                strName = "B"
                            Case 2
                                strName = "C"
                            Case 3
                                strName = "D"
                            Case 4
                                strName = "E"
                            Case Else
                                strName = "?"
                        End Select

                        ' Label16 supplies the shared text, and the letter is appended after a
                        ' space.
                        aGrid(CInt(lCount)).strText = frmStringsTMS.Label16.Text & " " & strName

                        aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                        aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS
                    End If
                Next

                'Startfluss wird eingestellt
                blnValue = mclsNew.pAirflowInit
                ' Rows are appended in the fixed order of these checks, not in the order the
                ' device changed the flags.
                If mclsOld.pAirflowInit <> blnValue Then
                    mclsOld.pAirflowInit = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label15.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                'Massfluss zu gross
                blnValue = mclsNew.pAirflowTooLarge
                ' The label numbers on frmStringsTMS do not follow the order of the checks. To
                ' change a row's text, edit the label named in its own check.
                If mclsOld.pAirflowTooLarge <> blnValue Then
                    mclsOld.pAirflowTooLarge = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label1.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Massfluss zu Klein
                blnValue = mclsNew.pAirflowTooSmall
                If mclsOld.pAirflowTooSmall <> blnValue Then
                    mclsOld.pAirflowTooSmall = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label2.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Dyn. Farbildwert too Large
                blnValue = mclsNew.pAirflowTooLargeDyn
                ' Same comparison for the dynamic upper limit flag; it is reported under Label4 as
                ' a fault.
                If mclsOld.pAirflowTooLargeDyn <> blnValue Then
                    mclsOld.pAirflowTooLargeDyn = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label4.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Dyn. Farbildwert too Small
                blnValue = mclsNew.pAirflowTooSmallDyn
                If mclsOld.pAirflowTooSmallDyn <> blnValue Then
                    mclsOld.pAirflowTooSmallDyn = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label5.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Initialisation Aborted
                blnValue = mclsNew.pAirflowInitAborted
                If mclsOld.pAirflowInitAborted <> blnValue Then
                    mclsOld.pAirflowInitAborted = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label3.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'ChamberDirty
                blnValue = mclsNew.pChamberDirty
                If mclsOld.pChamberDirty <> blnValue Then
                    mclsOld.pChamberDirty = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label6.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Detector failure
                blnValue = mclsNew.pDetectorFailure
                ' Same comparison for the detector flag, reported under Label7 as a fault.
                If mclsOld.pDetectorFailure <> blnValue Then
                    mclsOld.pDetectorFailure = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label7.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Program error
                blnValue = mclsNew.pProgramError
                If mclsOld.pProgramError <> blnValue Then
                    mclsOld.pProgramError = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label8.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Bus error
                blnValue = mclsNew.pBusError
                If mclsOld.pBusError <> blnValue Then
                    mclsOld.pBusError = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label10.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Startup State
                blnValue = mclsNew.pStartUpState
                ' Same comparison for the startup flag, reported under Label17 as a state row.
                If mclsOld.pStartUpState <> blnValue Then
                    mclsOld.pStartUpState = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label17.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                'redundant Fan active
                blnValue = mclsNew.pRedundantFanActive
                If mclsOld.pRedundantFanActive <> blnValue Then
                    mclsOld.pRedundantFanActive = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label11.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                'Wrong Sensitivity
                blnValue = mclsNew.pWrongSensitivity
                ' Same comparison for the sensitivity flag, reported under Label9 as a fault.
                If mclsOld.pWrongSensitivity <> blnValue Then
                    mclsOld.pWrongSensitivity = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label9.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Bus ready
                blnValue = mclsNew.pBusReady
                If mclsOld.pBusReady <> blnValue Then
                    mclsOld.pBusReady = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label19.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                'RoomIdent at Prealarm failuer
                blnValue = mclsNew.pRoomIdentAtPreAlarmFailed
                ' Same comparison for the room identification prealarm flag, reported under
                ' Label20 as a fault.
                If mclsOld.pRoomIdentAtPreAlarmFailed <> blnValue Then
                    mclsOld.pRoomIdentAtPreAlarmFailed = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label20.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'RoomIdent Learning
                blnValue = mclsNew.pRoomIdentLearningState
                If mclsOld.pRoomIdentLearningState <> blnValue Then
                    mclsOld.pRoomIdentLearningState = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label21.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES

                End If

                'RoomIdent is running
                blnValue = mclsNew.pRoomIdentIsRunning
                ' The last check in the sequence, reported under Label22 as a state row.
                If mclsOld.pRoomIdentIsRunning <> blnValue Then
                    mclsOld.pRoomIdentIsRunning = blnValue

                    'Add to Grid
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strLine
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTMS.Label22.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnValue)

                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                ' Returns 1 even when no flag changed, so the caller can only tell whether rows
                ' were added by comparing lCount before and after the call.
                Return 1
            End If

            ' Reached when loading mclsNew returns False.
            Return 0

        Catch aE As Exception
            ' Any conversion or index exception returns 0. Rows already written before the
            ' exception stay in aGrid, and lCount keeps its increments because it is passed ByRef.
            Return 0
        End Try

    End Function

End Module
