''' <summary>
''' Keeps two snapshots of a two-detector unit and turns each incoming record into rows for a shared
''' event grid, writing a row only when a value differs from the last reported one. Decoder_TP5
''' checks and converts the string fields of one record and loads them into mclsNew. It then
''' compares each property of mclsNew with mclsOld, copies every differing value into mclsOld and
''' appends a grid row for it. Because mclsOld only ever holds already-reported values, each change
''' is logged once. RestartClasses and a new-device call reseed both snapshots from the same record.
''' ResetOldDetectorObjects clears one detector's flags in mclsOld, so any flag still set is
''' reported again.
''' </summary>
Module modTP5

    ''' <summary>
    ''' Separator between the two byte values packed into one field, e.g. "12;34". It is used
    ''' through CChar, so only its first character counts.
    ''' </summary>
    Const mstrSEPARATOR As String = ";"
    ''' <summary>
    ''' The last reported state. Each comparison in Decoder_TP5 copies the new value in here before
    ''' it writes its row, so an unchanged value never produces a second row.
    ''' </summary>
    Private mclsOld As New clsTP4
    ''' <summary>
    ''' The state decoded from the current record, which Decoder_TP5 compares against mclsOld.
    ''' </summary>
    Private mclsNew As New clsTP4

    ''' <summary>
    ''' Only raises the RestartClass flags. The reseeding itself happens in the next Decoder_TP5
    ''' call, which loads both snapshots from that call's record and then clears both flags.
    ''' </summary>
    Friend Sub RestartClasses()
        mclsNew.RestartClass = True
        mclsOld.RestartClass = True
    End Sub

    ''' <summary>
    ''' Maps a flag to one of two label texts from frmStrings, so the grid's value column shows the
    ''' form's wording rather than True or False.
    ''' </summary>
    Private Function ValueConvert(ByVal blnValue As Boolean) As String

        If blnValue Then
            ValueConvert = frmStrings.Label9.Text
        Else
            ValueConvert = frmStrings.Label10.Text
        End If

    End Function

    ''' <summary>
    ''' Decodes one record and appends a row to aGrid for every value that changed since the last
    ''' reported state. Returns 1 when mclsNew accepted the record, and 0 when a field is malformed,
    ''' SetClassObjects returns False, or any exception is raised. lCount points at the last filled
    ''' row and is advanced before each write. One call can add up to 34 rows (4 device or serial
    ''' rows plus 30 flag rows), so aGrid must reach index lCount + 34. Otherwise the out-of-range
    ''' write ends in the Catch and returns 0.
    ''' </summary>
    Friend Function Decoder_TP5(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, ByVal strDate As String, ByVal strTime As String, ByRef astrField() As String, ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean) As Long

        ' Each serial-like field holds exactly two byte values, stored in these two-element arrays
        ' (indexes 0 and 1) and passed as they are to SetClassObjects.
        Dim bytFieldSerialDev(1) As Byte
        Dim bytFieldSerialDet1(1) As Byte
        Dim bytFieldSerialDet2(1) As Byte
        Dim bytTS(1) As Byte
        Dim bytSerialEvent(1) As Byte
        ' Used to compare the detector count of mclsNew with mclsOld. It receives a value only
        ' after SetClassObjects has accepted the record.
        Dim bytNumberOfDetectors As Byte
        Dim astrValue() As String
        ' Becomes True when the detector count or a detector serial changes. That later forces
        ' both snapshots to be reloaded before the flag comparisons run.
        Dim blnSerialUpdate As Boolean = False

        ' The highest field index read below is 39, so any record with fewer than 40 fields
        ' returns 0 before anything is parsed.
        If astrField.GetUpperBound(0) < 39 Then
            Return 0
        End If
        Try
            Dim blnField_performed As Boolean
            Dim lngCounter As Long
            Dim bytField_DetectorMode As Byte
            Dim strField_ProgrammID As String
            Dim strPos As String
            Dim strField_IsoLang As String
            Dim strField_DateTime As String
            Dim strDetector1Text As String
            Dim strDetector2Text As String
            Dim strDeviceText As String
            Dim intSelectedPage As Byte

            ' Spaces are removed so that a padded one-character value still passes the length
            ' check further down. Example: " A " becomes "A".
            strPos = astrField(3).Replace(" ", "")

            ' Splitting "12;34" gives {"12", "34"}, and each part becomes one byte.
            astrValue = astrField(4).Split(CChar(mstrSEPARATOR))
            ' An upper bound of 1 means exactly two parts. "12" (bound 0) and "1;2;3" (bound 2)
            ' are both rejected with a 0 return.
            If astrValue.GetUpperBound(0) = 1 Then
                For lngCounter = 0 To astrValue.GetUpperBound(0)
                    ' CByte throws on text that is not numeric or lies outside 0 to 255. The Catch
                    ' turns that into a 0 return.
                    bytFieldSerialDev(lngCounter) = CByte(astrValue(lngCounter))
                Next
            Else
                Decoder_TP5 = 0
                Exit Function
            End If

            ' Both values go through CByte, so any value outside 0 to 255 ends in the Catch and
            ' returns 0. intSelectedPage is declared as Byte despite its prefix.
            bytField_DetectorMode = CByte(astrField(6))
            intSelectedPage = CByte(astrField(10))

            ' Same two-byte rule as field 4, applied to the serial of detector 1.
            astrValue = astrField(11).Split(CChar(mstrSEPARATOR))
            If astrValue.GetUpperBound(0) = 1 Then
                For lngCounter = 0 To astrValue.GetUpperBound(0)
                    bytFieldSerialDet1(lngCounter) = CByte(astrValue(lngCounter))
                Next
            Else
                Decoder_TP5 = 0
                Exit Function
            End If

            ' Kept as a string after the spaces are removed. Example: "0 49" becomes "049", which
            ' passes the numeric check and is passed on as text.
            strField_IsoLang = astrField(14).Replace(" ", "")

            ' IsNumeric rejects empty text and letters, so a blank language field returns 0.
            If Not IsNumeric(strField_IsoLang) Then
                Decoder_TP5 = 0
                Exit Function
            End If

            ' Same two-byte rule, applied to the serial of detector 2.
            astrValue = astrField(16).Split(CChar(mstrSEPARATOR))
            If astrValue.GetUpperBound(0) = 1 Then
                For lngCounter = 0 To astrValue.GetUpperBound(0)
                    bytFieldSerialDet2(lngCounter) = CByte(astrValue(lngCounter))
                Next
            Else
                Decoder_TP5 = 0
                Exit Function
            End If

            ' Same two-byte rule, applied to the event serial in field 26.
            astrValue = astrField(26).Split(CChar(mstrSEPARATOR))
            If astrValue.GetUpperBound(0) = 1 Then
                For lngCounter = 0 To astrValue.GetUpperBound(0)
                    bytSerialEvent(lngCounter) = CByte(astrValue(lngCounter))
                Next
            Else
                Decoder_TP5 = 0
                Exit Function
            End If

            ' Spaces are removed the same way as for the language field, and the value must also
            ' be numeric.
            strField_ProgrammID = astrField(27).Replace(" ", "")

            If Not IsNumeric(strField_ProgrammID) Then
                Decoder_TP5 = 0
                Exit Function
            End If

            ' The last field read, which is the reason for the minimum of 40 fields checked above.
            astrValue = astrField(39).Split(CChar(mstrSEPARATOR))
            If astrValue.GetUpperBound(0) = 1 Then
                For lngCounter = 0 To astrValue.GetUpperBound(0)
                    bytTS(lngCounter) = CByte(astrValue(lngCounter))
                Next
            Else
                Decoder_TP5 = 0
                Exit Function
            End If


            ' After a restart, or when the caller marks this device as new, both snapshots are
            ' loaded from this same record. mclsOld then starts from the current values instead of
            ' from another device's or an earlier session's state.
            If mclsNew.RestartClass Or _
                mclsOld.RestartClass Or _
                blnNewDev Then

                ' The return value is ignored here. The call only serves to seed the snapshot.
                mclsOld.SetClassObjects(bytFieldSerialDev, _
                                     bytField_DetectorMode, _
                                     intSelectedPage, _
                                     bytFieldSerialDet1, _
                                     strField_IsoLang, _
                                     bytFieldSerialDet2, _
                                     bytSerialEvent, _
                                     strField_ProgrammID, _
                                     bytTS)

                ' mclsNew gets the same arguments, so both snapshots hold identical input before
                ' the comparisons.
                mclsNew.SetClassObjects(bytFieldSerialDev, _
                                        bytField_DetectorMode, _
                                        intSelectedPage, _
                                        bytFieldSerialDet1, _
                                        strField_IsoLang, _
                                        bytFieldSerialDet2, _
                                        bytSerialEvent, _
                                        strField_ProgrammID, _
                                        bytTS)
                ' Both flags are cleared only after both loads. RestartClasses therefore takes
                ' effect exactly once, on the first record decoded after it.
                mclsNew.RestartClass = False
                mclsOld.RestartClass = False

            End If

            ' The record is loaded into mclsNew a third time. Only this call's Boolean decides
            ' whether any rows are written and whether the function returns 1 or 0.
            If mclsNew.SetClassObjects(bytFieldSerialDev, _
                                    bytField_DetectorMode, _
                                    intSelectedPage, _
                                    bytFieldSerialDet1, _
                                    strField_IsoLang, _
                                    bytFieldSerialDet2, _
                                    bytSerialEvent, _
                                    strField_ProgrammID, _
                                    bytTS) Then

                ' Every row from this record shares this timestamp text.
                strField_DateTime = strDate & " - " & strTime
                ' The position is appended only when it has exactly one character. Example: "A"
                ' gives "<date> - <time> - A", while "" or "AB" leaves the text as "<date> -
                ' <time>".
                If strPos.Length = 1 Then
                    strField_DateTime = strField_DateTime & " - " & strPos
                End If
                ' The device header row is written only for a new device. Later records from the
                ' same device carry no header.
                If blnNewDev Then ' Geräteinfo nur bei neuem Gerätenummer speichern.
                    ' lCount is incremented before the write, so the first row of this call goes
                    ' to index lCount + 1 and lCount ends on the last written row.
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    ' The device name comes from frmMain.GetDeviceName, keyed by the device number
                    ' passed in.
                    aGrid(CInt(lCount)).strText = frmStrings.Label24.Text & ": " & _
                                                  frmMain.GetDeviceName(intDeviceNum)
                    aGrid(CInt(lCount)).strValue = ""
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN
                End If

                ' These prefixes end in " - ". With the " " added in each row, rows read as
                ' "<device or detector text> -  <flag text>".
                strDeviceText = frmStringsTTS.Label1.Text & " - "
                strDetector1Text = frmStringsTTS.Label2.Text & " - "
                strDetector2Text = frmStringsTTS.Label3.Text & " - "

                ' The detector count is compared on its own. mclsOld is updated before the row is
                ' written, so the same count never produces a second row.
                bytNumberOfDetectors = mclsNew.pNumberOfDetectors
                If mclsOld.pNumberOfDetectors <> bytNumberOfDetectors Then
                    mclsOld.pNumberOfDetectors = bytNumberOfDetectors
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = frmStringsTTS.Label28.Text & ": " & CStr(bytNumberOfDetectors)

                    aGrid(CInt(lCount)).strValue = ""
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN

                    ' A count change triggers the reload below, just like a serial change does.
                    blnSerialUpdate = True
                End If

                ' A detector serial is reported only when it differs from mclsOld and is above
                ' zero.
                If Not (mclsOld.pSerialDet1 = mclsNew.pSerialDet1) Then
                    ' CDbl needs numeric serial text, or it throws into the Catch. A serial of
                    ' zero is not reported and not copied into mclsOld, so the same difference is
                    ' checked again on the next record.
                    If (CDbl(mclsNew.pSerialDet1) > 0) Then
                        mclsOld.pSerialDet1 = mclsNew.pSerialDet1
                        lCount += 1
                        aGrid(CInt(lCount)).strDate = strField_DateTime
                        aGrid(CInt(lCount)).intDevice = intDeviceNum
                        aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                        aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                        aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                      " " & _
                                                      frmStringsTTS.Label18.Text & _
                                                      ": " & _
                                                      mclsNew.pSerialDet1

                        aGrid(CInt(lCount)).strValue = ""
                        aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN

                        blnSerialUpdate = True
                    End If
                End If

                ' Same rule for detector 2: the serial must differ and be above zero, otherwise
                ' nothing is copied or reported.
                If Not (mclsOld.pSerialDet2 = mclsNew.pSerialDet2) Then
                    If (CDbl(mclsNew.pSerialDet2) > 0) Then
                        mclsOld.pSerialDet2 = mclsNew.pSerialDet2
                        lCount += 1
                        aGrid(CInt(lCount)).strDate = strField_DateTime
                        aGrid(CInt(lCount)).intDevice = intDeviceNum
                        aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                        aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                        aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                      " " & _
                                                      frmStringsTTS.Label18.Text & _
                                                      ": " & _
                                                      mclsNew.pSerialDet2
                        aGrid(CInt(lCount)).strValue = ""
                        aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN

                        blnSerialUpdate = True
                    End If
                End If

                ' After a count or serial change, both snapshots are reloaded from this record.
                ' The flag comparisons below then run against this reload rather than against the
                ' state mclsOld held before, and the serials just copied into mclsOld are
                ' overwritten again.
                If (blnSerialUpdate) Then
                    mclsOld.SetClassObjects(bytFieldSerialDev, _
                                            bytField_DetectorMode, _
                                            intSelectedPage, _
                                            bytFieldSerialDet1, _
                                            strField_IsoLang, _
                                            bytFieldSerialDet2, _
                                            bytSerialEvent, _
                                            strField_ProgrammID, _
                                            bytTS)

                    mclsNew.SetClassObjects(bytFieldSerialDev, _
                                            bytField_DetectorMode, _
                                            intSelectedPage, _
                                            bytFieldSerialDet1, _
                                            strField_IsoLang, _
                                            bytFieldSerialDet2, _
                                            bytSerialEvent, _
                                            strField_ProgrammID, _
                                            bytTS)

                End If

                ' TP5 ------------------

                'Nr1 InfoAlarmRelay
                blnField_performed = mclsNew.pInfoAlarmRelay1
                ' Every flag block follows the same pattern: read the new value, compare it with
                ' mclsOld, copy it into mclsOld, then append one row. A flag that stays True
                ' across many records therefore yields one row when it rises and one when it
                ' falls.
                If mclsOld.pInfoAlarmRelay1 <> blnField_performed Then

                    ' Copying before the row is written keeps mclsOld in step even if a later
                    ' block throws. A change already copied is not reported again.
                    mclsOld.pInfoAlarmRelay1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    ' Detector-specific rows carry the serial of their detector in strSerialEve.
                    ' Device-wide rows further down use pSerialEve instead.
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label4.Text

                    ' The value column shows the new state through ValueConvert, so both the rise
                    ' and the fall of a flag are logged.
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    ' The three relay flags per detector (info, action, fire) are logged as
                    ' ALARMS, while the fault relay below is logged as FAULTS.
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                'Nr1 ActionAlarmRelay
                blnField_performed = mclsNew.pActionAlarmRelay1
                If mclsOld.pActionAlarmRelay1 <> blnField_performed Then

                    mclsOld.pActionAlarmRelay1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label5.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                'Nr1 FireAlarmRelay
                blnField_performed = mclsNew.pFireAlarmRelay1
                If mclsOld.pFireAlarmRelay1 <> blnField_performed Then

                    mclsOld.pFireAlarmRelay1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label6.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                'Nr1 FaultRelay
                blnField_performed = mclsNew.pFaultRelay1
                ' The fault relay of detector 1 uses Label7 and the FAULTS type, unlike the three
                ' alarm relays before it.
                If mclsOld.pFaultRelay1 <> blnField_performed Then

                    mclsOld.pFaultRelay1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label7.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr2 InfoAlarmRelay
                blnField_performed = mclsNew.pInfoAlarmRelay2
                ' The detector 2 relay blocks reuse labels 4 to 7 from detector 1, with the
                ' detector 2 prefix and pSerialDet2.
                If mclsOld.pInfoAlarmRelay2 <> blnField_performed Then

                    mclsOld.pInfoAlarmRelay2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    ' The detector 2 serial marks this row as belonging to the second detector in
                    ' the serial column.
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label4.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                'Nr2 ActionAlarmRelay
                blnField_performed = mclsNew.pActionAlarmRelay2
                If mclsOld.pActionAlarmRelay2 <> blnField_performed Then

                    mclsOld.pActionAlarmRelay2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label5.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                'Nr2 FireAlarmRelay
                blnField_performed = mclsNew.pFireAlarmRelay2
                If mclsOld.pFireAlarmRelay2 <> blnField_performed Then

                    mclsOld.pFireAlarmRelay2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label6.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                'Nr2 FaultRelay
                blnField_performed = mclsNew.pFaultRelay2
                If mclsOld.pFaultRelay2 <> blnField_performed Then

                    mclsOld.pFaultRelay2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label7.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 AirFlowTooSmall
                blnField_performed = mclsNew.pAirflowTooSmall1
                ' The airflow limit flags use Label8 (too small) and Label9 (too large) for both
                ' detectors, always with the FAULTS type.
                If mclsOld.pAirflowTooSmall1 <> blnField_performed Then

                    mclsOld.pAirflowTooSmall1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label8.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 AirFlowTooLarge
                blnField_performed = mclsNew.pAirflowTooLarge1
                If mclsOld.pAirflowTooLarge1 <> blnField_performed Then

                    mclsOld.pAirflowTooLarge1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label9.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr2 AirFlowTooSmall
                blnField_performed = mclsNew.pAirflowTooSmall2
                If mclsOld.pAirflowTooSmall2 <> blnField_performed Then

                    mclsOld.pAirflowTooSmall2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label8.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr2 AirFlowTooLarge
                blnField_performed = mclsNew.pAirflowTooLarge2
                If mclsOld.pAirflowTooLarge2 <> blnField_performed Then

                    mclsOld.pAirflowTooLarge2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label9.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 CommunicationErrorDet1
                blnField_performed = mclsNew.pCommunicationErrorDet1
                ' The per-detector communication errors and the device-wide one below all share
                ' Label10. Only the prefix and the serial column tell them apart.
                If mclsOld.pCommunicationErrorDet1 <> blnField_performed Then

                    mclsOld.pCommunicationErrorDet1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label10.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Nr2 CommunicationErrorDet2
                blnField_performed = mclsNew.pCommunicationErrorDet2
                If mclsOld.pCommunicationErrorDet2 <> blnField_performed Then

                    mclsOld.pCommunicationErrorDet2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label10.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS
                End If

                'Nr1 CommunicationError
                blnField_performed = mclsNew.pCommunicationError
                ' A device-level flag, so the row uses the device prefix and pSerialEve instead of
                ' a detector serial.
                If mclsOld.pCommunicationError <> blnField_performed Then

                    mclsOld.pCommunicationError = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve

                    aGrid(CInt(lCount)).strText = strDeviceText & _
                                                  " " & _
                                                  frmStringsTTS.Label10.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 CollectiveFault
                blnField_performed = mclsNew.pCollectiveFault
                ' The collective fault is a device-level flag, logged as FAULTS with the event
                ' serial.
                If mclsOld.pCollectiveFault <> blnField_performed Then

                    mclsOld.pCollectiveFault = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve

                    aGrid(CInt(lCount)).strText = strDeviceText & _
                                                  " " & _
                                                  frmStringsTTS.Label11.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 CutOffPresent
                blnField_performed = mclsNew.pCutOffPresent
                ' The cut-off rows start with Label21 instead of the device prefix and are typed
                ' STATES. This one joins the labels with a single space.
                If mclsOld.pCutOffPresent <> blnField_performed Then

                    mclsOld.pCutOffPresent = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve

                    aGrid(CInt(lCount)).strText = frmStringsTTS.Label21.Text & _
                                                  " " & _
                                                  frmStringsTTS.Label19.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES

                End If

                'Nr1 CutOffSwitchedOff
                blnField_performed = mclsNew.pCutOffSwitchedOff
                ' This row joins Label21 and Label20 with " - " instead of the single space used
                ' in the row above.
                If mclsOld.pCutOffSwitchedOff <> blnField_performed Then

                    mclsOld.pCutOffSwitchedOff = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve

                    aGrid(CInt(lCount)).strText = frmStringsTTS.Label21.Text & " - " & _
                                                  frmStringsTTS.Label20.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES

                End If

                'Nr1 CutOffFault
                blnField_performed = mclsNew.pCutOffFault
                ' The cut-off fault uses the device prefix and the FAULTS type, unlike the two
                ' cut-off state rows before it.
                If mclsOld.pCutOffFault <> blnField_performed Then

                    mclsOld.pCutOffFault = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve

                    aGrid(CInt(lCount)).strText = strDeviceText & _
                                                  " " & _
                                                  frmStringsTTS.Label12.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If


                'Nr1 DetectorDefective
                blnField_performed = mclsNew.pDetectorDefective1
                ' The five detector 1 condition flags (defective, program fault, dusty, pressure
                ' poti, airflow limit) use labels 13 to 17 in order, all with the FAULTS type.
                If mclsOld.pDetectorDefective1 <> blnField_performed Then

                    mclsOld.pDetectorDefective1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label13.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 ProgramFault
                blnField_performed = mclsNew.pProgramFault1
                If mclsOld.pProgramFault1 <> blnField_performed Then

                    mclsOld.pProgramFault1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label14.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 DetectorDusty
                blnField_performed = mclsNew.pDetectorDusty1
                If mclsOld.pDetectorDusty1 <> blnField_performed Then

                    mclsOld.pDetectorDusty1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label15.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 PressurePoti
                blnField_performed = mclsNew.pPressurePoti1
                If mclsOld.pPressurePoti1 <> blnField_performed Then

                    mclsOld.pPressurePoti1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label16.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 AirflowLimit
                blnField_performed = mclsNew.pAirflowLimit1
                If mclsOld.pAirflowLimit1 <> blnField_performed Then

                    mclsOld.pAirflowLimit1 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1

                    aGrid(CInt(lCount)).strText = strDetector1Text & _
                                                  " " & _
                                                  frmStringsTTS.Label17.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr2 DetectorDefective
                blnField_performed = mclsNew.pDetectorDefective2
                ' The same five conditions for detector 2, reusing labels 13 to 17 with the
                ' detector 2 prefix and serial.
                If mclsOld.pDetectorDefective2 <> blnField_performed Then

                    mclsOld.pDetectorDefective2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label13.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr2 ProgramFault
                blnField_performed = mclsNew.pProgramFault2
                If mclsOld.pProgramFault2 <> blnField_performed Then

                    mclsOld.pProgramFault2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label14.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr2 DetectorDusty
                blnField_performed = mclsNew.pDetectorDusty2
                If mclsOld.pDetectorDusty2 <> blnField_performed Then

                    mclsOld.pDetectorDusty2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label15.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr2 PressurePoti
                blnField_performed = mclsNew.pPressurePoti2
                If mclsOld.pPressurePoti2 <> blnField_performed Then

                    mclsOld.pPressurePoti2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label16.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr2 AirflowLimit
                blnField_performed = mclsNew.pAirflowLimit2
                If mclsOld.pAirflowLimit2 <> blnField_performed Then

                    mclsOld.pAirflowLimit2 = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2

                    aGrid(CInt(lCount)).strText = strDetector2Text & _
                                                  " " & _
                                                  frmStringsTTS.Label17.Text
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                'Nr1 AltSensitivity
                blnField_performed = mclsNew.pAltSensitivity
                ' The last comparison. Its row has only Label23 as text, without a device or
                ' detector prefix, and is typed STATES.
                If mclsOld.pAltSensitivity <> blnField_performed Then

                    mclsOld.pAltSensitivity = blnField_performed
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strField_DateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve

                    aGrid(CInt(lCount)).strText = frmStringsTTS.Label23.Text

                    aGrid(CInt(lCount)).strValue = ValueConvert(blnField_performed)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES

                End If

                ' 1 is returned whenever mclsNew accepted the record and no exception occurred,
                ' even if no value changed and no row was added.
                Decoder_TP5 = 1

            Else
                ' SetClassObjects rejected the record, so no rows are written and mclsOld stays as
                ' it was.
                Decoder_TP5 = 0

            End If

        Catch exp As Exception

            ' Any exception in parsing, conversion or grid writes ends here with 0. Rows already
            ' written and values already copied into mclsOld stay in place.
            Decoder_TP5 = 0

        End Try
    End Function

    ''' <summary>
    ''' Sets every detector-specific flag of mclsOld to False for detector 1 or 2. Any other number
    ''' matches no Case and changes nothing. Once the flags are cleared, the next Decoder_TP5 call
    ''' logs each flag that is still True in mclsNew as a fresh change.
    ''' </summary>
    Private Sub ResetOldDetectorObjects(ByVal intDetectorNumber As Integer)

        With mclsOld
            ' Only the twelve flags of the selected detector are cleared. Device-wide flags, the
            ' serials and the detector count in mclsOld are left untouched.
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

                ' Detector 2 clears the same twelve flags as detector 1, each ending in 2 or Det2.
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

End Module
