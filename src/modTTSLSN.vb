' Turns one parsed status record from a TTS LSN device into event rows in the caller's grid,
' adding a row only for values that changed since the last record. Decoder_TTSLSN checks and
' converts fixed field positions, then loads them into mclsNew (the current record). It compares
' each derived property with mclsOld, the last reported state. Each difference is copied into
' mclsOld and added as a row, so a value that stays the same is reported only once. Both objects
' are loaded with the same record before any comparison on the first record, after RestartClasses,
' for a new device, or when detector count or serials change.
Option Strict Off
Option Explicit On

Module modTTSLSN

    ' TTS LSN Device
    Const mstrSEPARATOR As String = ";"

    ''' <summary>
    ''' State already reported to the grid. Each change is written back here, so later records only
    ''' produce rows for real changes. Module-level, so it lasts across calls and is shared by every
    ''' device decoded through this module.
    ''' </summary>
    Private mclsOld As New clsTPLSN
    ''' <summary>
    ''' Holds the record currently being decoded. Decoder_TTSLSN loads it on every call before
    ''' comparing it with mclsOld.
    ''' </summary>
    Private mclsNew As New clsTPLSN

    ''' <summary>
    ''' Only raises the restart flags; nothing is cleared here. On the next Decoder_TTSLSN call,
    ''' both objects are loaded with that record, so no change rows come from the jump between old
    ''' and new data.
    ''' </summary>
    Friend Sub RestartClasses()
        '++ Macht das selbe, wie Alarme_Laden
        mclsNew.RestartClass = True
        mclsOld.RestartClass = True
    End Sub

    ''' <summary>
    ''' Turns a Boolean flag into the localized text shown in the grid's value column: Label9 text
    ''' for True, Label10 text for False.
    ''' </summary>
    Private Function ValueConvert(ByVal blnValue As Boolean) As String
        If blnValue Then
            Return frmStrings.Label9.Text
        Else
            Return frmStrings.Label10.Text
        End If
    End Function

    ''' <summary>
    ''' Returns 1 when the record was decoded (with zero or more rows added) and 0 when it was
    ''' skipped or failed. New rows go at aGrid(lCount + 1) onward and lCount is left on the last
    ''' row written, so aGrid must already have room for every row one record can add. strDate and
    ''' strTime are only joined for display, and intDeviceNum is copied into each row.
    ''' </summary>
    Friend Function Decoder_TTSLSN(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, _
                                ByVal strDate As String, ByVal strTime As String, ByRef astrField() As String, _
                                ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean) As Long

        ' Each array has upper bound 1, so two bytes, matching the two semicolon-separated parts
        ' that each paired field must have.
        Dim byteEventCounter(1), byteDeviceInfo(1), byteEventLevels(1), byteAlarms(1) As Byte
        Dim strSplit() As String
        Dim blnDetectorInfoExists As Boolean = False


        ' Needs indices 0 to 42, so 43 fields. A shorter record is skipped without touching the
        ' objects, lCount or the grid.
        If (astrField.GetUpperBound(0) < 42) Then Return 0

        Try
            ' RX-Message Counts
            Dim strRX As String
            ' Spaces are removed so the value can be tested by length below. Only a one-character
            ' value is shown in the date column.
            strRX = astrField(3).Replace(" ", "")

            ' Event Counter
            strSplit = astrField(4).Split(CChar(mstrSEPARATOR))
            ' Upper bound 1 means exactly two parts. "5;7" passes, while "5" or "5;7;9" returns 0
            ' before any state changes.
            If strSplit.GetUpperBound(0) = 1 Then
                For j As Long = 0 To strSplit.GetUpperBound(0)
                    ' CByte accepts 0 to 255 only. A part like "300" or "x" throws, the Catch
                    ' returns 0, and no object has been loaded yet.
                    byteEventCounter(j) = CByte(strSplit(j))
                Next
            Else
                Return 0
            End If

            ' AlarmState
            Dim ByteAlarmState As Byte
            ' Also converted with CByte, so a non-numeric or out-of-range field aborts the record
            ' through the Catch.
            ByteAlarmState = CByte(astrField(8))
            ' Always 0 here, and passed unchanged into every SetClassObjects call below.
            Dim ByteLAState As Byte = 0

            ' Device Info
            strSplit = astrField(12).Split(CChar(mstrSEPARATOR))
            If strSplit.GetUpperBound(0) = 1 Then
                For j As Long = 0 To strSplit.GetUpperBound(0)
                    byteDeviceInfo(j) = CByte(strSplit(j))
                Next
            Else
                Return 0
            End If

            ' TTS Number of Detectors
            Dim strSerialDev As String
            ' Spaces are removed before the numeric check, so a value like "12 34" is tested as
            ' "1234".
            strSerialDev = astrField(15).Replace(" ", "")
            ' A non-numeric value skips the record. The cleaned string, not a number, is what gets
            ' passed on.
            If Not IsNumeric(strSerialDev) Then Return 0

            ' Event Levels
            strSplit = astrField(26).Split(CChar(mstrSEPARATOR))
            If strSplit.GetUpperBound(0) = 1 Then
                For j As Long = 0 To strSplit.GetUpperBound(0)
                    byteEventLevels(j) = CByte(strSplit(j))
                Next
            Else
                Return 0
            End If

            ' TTS Detector SerialNumber
            Dim strSerialEve As String
            ' Same handling as the field-15 value: spaces removed, then required to be numeric.
            strSerialEve = astrField(29).Replace(" ", "")
            If Not IsNumeric(strSerialEve) Then Return 0

            ' Alarms
            strSplit = astrField(40).Split(CChar(mstrSEPARATOR))
            If strSplit.GetUpperBound(0) = 1 Then
                For j As Long = 0 To strSplit.GetUpperBound(0)
                    byteAlarms(j) = CByte(strSplit(j))
                Next
            Else
                Return 0
            End If

            '*********
            ' CLASSES
            '*********

            ' CHECK CLASSES
            If (mclsNew.RestartClass Or mclsOld.RestartClass Or blnNewDev) Then
                ' Runs when either restart flag is set or the caller marks a new device. Loading
                ' old and new from the same record sets a baseline, so the first record reports
                ' nothing from the first comparisons except what differs between two objects built
                ' from identical input. The flags are cleared afterwards, so this happens once per
                ' restart.
                mclsOld.SetClassObjects( _
                                         byteEventCounter, _
                                         ByteAlarmState, _
                                         ByteLAState, _
                                         byteDeviceInfo, _
                                         strSerialDev, _
                                         byteEventLevels, _
                                         strSerialEve, _
                                         byteAlarms)
                ' Loaded a second time just below; that call is the one whose result decides
                ' whether decoding goes on.
                mclsNew.SetClassObjects( _
                                         byteEventCounter, _
                                         ByteAlarmState, _
                                         ByteLAState, _
                                         byteDeviceInfo, _
                                         strSerialDev, _
                                         byteEventLevels, _
                                         strSerialEve, _
                                         byteAlarms)
                ' Rücksetzen
                mclsNew.RestartClass = False
                mclsOld.RestartClass = False
            End If

            ' mclsNew is always loaded from this record. If it reports failure, the function
            ' returns 0 before any row is written and mclsOld stays as it was.
            If Not mclsNew.SetClassObjects( _
                                            byteEventCounter, _
                                            ByteAlarmState, _
                                            ByteLAState, _
                                            byteDeviceInfo, _
                                            strSerialDev, _
                                            byteEventLevels, _
                                            strSerialEve, _
                                            byteAlarms) Then Return 0

            ' Datum/Zeit/Zus.info sammeln
            Dim strDateTime As String
            ' Builds the value written to every row of this record, for example "01.02 - 10:15",
            ' with " - " and the RX value added when that value is one character long.
            strDateTime = strDate & " - " & strTime
            If strRX.Length = 1 Then strDateTime &= " - " & strRX
            ' A new device gets one INTERN row with the device name before any change rows, so its
            ' events appear under that heading.
            If blnNewDev Then
                ' Pre-increment: lCount points at the last used row on entry and at the last
                ' written row on exit.
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStrings.Label24.Text & ": " & frmMain.GetDeviceName(intDeviceNum)
                aGrid(lCount).strValue = ""
                aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
            End If

            ' Strings festlegen
            Dim strInfoPrefix As String = frmStringsTTS.Label1.Text & " - "
            ' Each prefix already ends in " - ", and the row texts add one more space. Info,
            ' detector 1 and detector 2 rows use Label1, Label2 and Label3 text.
            Dim strDet1Prefix As String = frmStringsTTS.Label2.Text & " - "
            Dim strDet2Prefix As String = frmStringsTTS.Label3.Text & " - "

            ' Detektor-Mengenänderungen
            Dim NumOfDetectors As Byte = mclsNew.pNumberOfDetectors
            ' The new count is written into mclsOld right away, so a count that stays the same is
            ' not reported again on the next record.
            If mclsOld.pNumberOfDetectors <> NumOfDetectors Then
                mclsOld.pNumberOfDetectors = NumOfDetectors
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTTS.Label28.Text & ": " & CStr(NumOfDetectors)
                aGrid(lCount).strValue = ""
                aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
                blnDetectorInfoExists = True
            End If

            ' Detektor-Seriennummer 1 geändert?
            If mclsOld.pSerialDet1 <> mclsNew.pSerialDet1 AndAlso CDbl(mclsNew.pSerialDet1) > 0 Then
                ' Only reported when the new serial differs and is above zero, so a zero serial
                ' (no detector fitted) makes no row and leaves mclsOld's serial as it was. CDbl
                ' throws on a non-numeric serial; the Catch then returns 0, but rows already added
                ' in this call stay and lCount keeps its increments.
                mclsOld.pSerialDet1 = mclsNew.pSerialDet1
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label18.Text & ": " & mclsNew.pSerialDet1
                aGrid(lCount).strValue = ""
                aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
                blnDetectorInfoExists = True
            End If

            ' Detektor-Seriennummer 2 geändert?
            If mclsOld.pSerialDet2 <> mclsNew.pSerialDet2 AndAlso CDbl(mclsNew.pSerialDet2) > 0 Then
                ' Same rule as detector 1: a change is reported only when the new serial is
                ' positive. The row carries the Det2 prefix.
                mclsOld.pSerialDet2 = mclsNew.pSerialDet2
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label18.Text & ": " & mclsNew.pSerialDet2
                aGrid(lCount).strValue = ""
                aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
                blnDetectorInfoExists = True
            End If

            ' CLASSES RESTART?
            If blnDetectorInfoExists Then
                ' Any detector count or serial row found above loads both objects again from this
                ' record. The flag comparisons below then compare two objects built from identical
                ' input, so a detector swap does not also cause a burst of flag-change rows.
                mclsOld.SetClassObjects( _
                                         byteEventCounter, _
                                         ByteAlarmState, _
                                         ByteLAState, _
                                         byteDeviceInfo, _
                                         strSerialDev, _
                                         byteEventLevels, _
                                         strSerialEve, _
                                         byteAlarms)
                mclsNew.SetClassObjects( _
                                         byteEventCounter, _
                                         ByteAlarmState, _
                                         ByteLAState, _
                                         byteDeviceInfo, _
                                         strSerialDev, _
                                         byteEventLevels, _
                                         strSerialEve, _
                                         byteAlarms)
            End If


            ' Reused for each flag below. Every block uses the same pattern: read from mclsNew,
            ' compare with mclsOld, copy into mclsOld, then write a row that ValueConvert gives
            ' its text.
            Dim blnValue As Boolean


            '*********
            ' ALARME
            '*********

            ' Alarm-Relais 1 aktiv?
            blnValue = mclsNew.pInfoAlarmRelay1
            ' Both a rise and a fall produce a row. For example, old False and new True adds a row
            ' with the Label9 text, and the reverse adds one with the Label10 text.
            If mclsOld.pInfoAlarmRelay1 <> blnValue Then
                mclsOld.pInfoAlarmRelay1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                ' Per-detector rows put that detector's serial (Det1 or Det2) in the serial
                ' column, not the device-wide pSerialEve that INTERN and device-level rows use.
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label4.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
            End If

            ' Action-Relais 1 aktiv?
            blnValue = mclsNew.pActionAlarmRelay1
            ' Relay texts Label4, Label5 and Label6 are shared by both detectors; only the prefix
            ' and serial column tell detector 1 rows from detector 2 rows.
            If mclsOld.pActionAlarmRelay1 <> blnValue Then
                mclsOld.pActionAlarmRelay1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label5.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
            End If

            ' Alarm-Relais 1 aktiv?
            blnValue = mclsNew.pFireAlarmRelay1
            If mclsOld.pFireAlarmRelay1 <> blnValue Then
                mclsOld.pFireAlarmRelay1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label6.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
            End If

            ' Alarm-Relais 2 aktiv?
            blnValue = mclsNew.pInfoAlarmRelay2
            If mclsOld.pInfoAlarmRelay2 <> blnValue Then
                mclsOld.pInfoAlarmRelay2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label4.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
            End If

            ' Action-Relais 2 aktiv?
            blnValue = mclsNew.pActionAlarmRelay2
            If mclsOld.pActionAlarmRelay2 <> blnValue Then
                mclsOld.pActionAlarmRelay2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label5.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
            End If

            ' Alarm-Relais 2 aktiv?
            blnValue = mclsNew.pFireAlarmRelay2
            ' Last of the six relay checks, all tagged ALARMS. The flags from here on are FAULTS
            ' unless marked STATES.
            If mclsOld.pFireAlarmRelay2 <> blnValue Then
                mclsOld.pFireAlarmRelay2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label6.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
            End If

            ' Linienfehler
            blnValue = mclsNew.pFaultRelay
            ' Device-level fault with no detector prefix, so it uses the device-wide pSerialEve.
            If mclsOld.pFaultRelay <> blnValue Then
                mclsOld.pFaultRelay = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTTS.Label7.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Meldergehäuse Luftstrom zu niedrig?
            blnValue = mclsNew.pAirflowTooSmall1
            ' Airflow low and high are kept as separate flags per detector, so each can add its
            ' own row in the same record.
            If mclsOld.pAirflowTooSmall1 <> blnValue Then
                mclsOld.pAirflowTooSmall1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label8.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Meldergehäuse Luftstrom zu hoch?
            blnValue = mclsNew.pAirflowTooLarge1
            If mclsOld.pAirflowTooLarge1 <> blnValue Then
                mclsOld.pAirflowTooLarge1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label9.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Meldergehäuse Luftstrom zu niedrig?
            blnValue = mclsNew.pAirflowTooSmall2
            If mclsOld.pAirflowTooSmall2 <> blnValue Then
                mclsOld.pAirflowTooSmall2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label8.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Meldergehäuse Luftstrom zu hoch?
            blnValue = mclsNew.pAirflowTooLarge2
            If mclsOld.pAirflowTooLarge2 <> blnValue Then
                mclsOld.pAirflowTooLarge2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label9.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Meldergehäuse Kommunikationsfehler?
            blnValue = mclsNew.pCommunicationErrorDet1
            ' Detector communication errors use Label10 text with a detector prefix. The
            ' device-wide communication error further down reuses Label10 text but with the info
            ' prefix.
            If mclsOld.pCommunicationErrorDet1 <> blnValue Then
                mclsOld.pCommunicationErrorDet1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label10.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Meldergehäuse Kommunikationsfehler?
            blnValue = mclsNew.pCommunicationErrorDet2
            If mclsOld.pCommunicationErrorDet2 <> blnValue Then
                mclsOld.pCommunicationErrorDet2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label10.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Kommunikationsfehler
            blnValue = mclsNew.pCommunicationError
            ' Uses the info prefix and the device-wide serial, unlike the per-detector
            ' communication errors above.
            If mclsOld.pCommunicationError <> blnValue Then
                mclsOld.pCommunicationError = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = strInfoPrefix & " " & frmStringsTTS.Label10.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Gesamtfehler
            blnValue = mclsNew.pCollectiveFault
            ' Collective fault is handled like the communication error: info prefix and
            ' device-wide serial.
            If mclsOld.pCollectiveFault <> blnValue Then
                mclsOld.pCollectiveFault = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = strInfoPrefix & " " & frmStringsTTS.Label11.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Betriebsbereitschaft
            blnValue = mclsNew.pLSNready
            ' Tagged STATES, not FAULTS, so a readiness change is listed with state events.
            If mclsOld.pLSNready <> blnValue Then
                mclsOld.pLSNready = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTTS.Label25.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.STATES
            End If

            ' WrongID 1
            blnValue = mclsNew.pWrongID1
            ' The WrongID and WrongSensitivity rows come before the defect, program, dust,
            ' pressure and airflow-limit rows. Moving a block changes the order rows appear in
            ' within one record.
            If mclsOld.pWrongID1 <> blnValue Then
                mclsOld.pWrongID1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label26.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' WrongID 2
            blnValue = mclsNew.pWrongID2
            If mclsOld.pWrongID2 <> blnValue Then
                mclsOld.pWrongID2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label26.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' WrongSensitivity 1
            blnValue = mclsNew.pWrongSensitivity1
            If mclsOld.pWrongSensitivity1 <> blnValue Then
                mclsOld.pWrongSensitivity1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label27.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' WrongSensitivity 2
            blnValue = mclsNew.pWrongSensitivity2
            If mclsOld.pWrongSensitivity2 <> blnValue Then
                mclsOld.pWrongSensitivity2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label27.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Detektor defekt 1
            blnValue = mclsNew.pDetectorDefective1
            ' Detector 1 runs from Label13 to Label17 text (defective, program fault, dusty,
            ' pressure poti, airflow limit). Detector 2 repeats the same texts with its own
            ' prefix.
            If mclsOld.pDetectorDefective1 <> blnValue Then
                mclsOld.pDetectorDefective1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label13.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Programmfehler 1
            blnValue = mclsNew.pProgramFault1
            If mclsOld.pProgramFault1 <> blnValue Then
                mclsOld.pProgramFault1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label14.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Detektor verschmutzt 1
            blnValue = mclsNew.pDetectorDusty1
            If mclsOld.pDetectorDusty1 <> blnValue Then
                mclsOld.pDetectorDusty1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label15.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Potentiometer Druck 1
            blnValue = mclsNew.pPressurePoti1
            If mclsOld.pPressurePoti1 <> blnValue Then
                mclsOld.pPressurePoti1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label16.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Luftstromgrenze 1
            blnValue = mclsNew.pAirflowLimit1
            If mclsOld.pAirflowLimit1 <> blnValue Then
                mclsOld.pAirflowLimit1 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                aGrid(lCount).strText = strDet1Prefix & " " & frmStringsTTS.Label17.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Detektor defekt 2
            blnValue = mclsNew.pDetectorDefective2
            ' Same five texts as the detector 1 run above, but with the Det2 prefix and the Det2
            ' serial.
            If mclsOld.pDetectorDefective2 <> blnValue Then
                mclsOld.pDetectorDefective2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label13.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Programmfehler 2
            blnValue = mclsNew.pProgramFault2
            If mclsOld.pProgramFault2 <> blnValue Then
                mclsOld.pProgramFault2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label14.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Detektor verschmutzt 2
            blnValue = mclsNew.pDetectorDusty2
            If mclsOld.pDetectorDusty2 <> blnValue Then
                mclsOld.pDetectorDusty2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label15.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Potentiometer Druck 2
            blnValue = mclsNew.pPressurePoti2
            If mclsOld.pPressurePoti2 <> blnValue Then
                mclsOld.pPressurePoti2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label16.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Luftstromgrenze 2
            blnValue = mclsNew.pAirflowLimit2
            If mclsOld.pAirflowLimit2 <> blnValue Then
                mclsOld.pAirflowLimit2 = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                aGrid(lCount).strText = strDet2Prefix & " " & frmStringsTTS.Label17.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            ' Alternative Anregung
            blnValue = mclsNew.pAltSensitivity
            ' A device-level STATES row with no prefix, shown with the device-wide serial.
            If mclsOld.pAltSensitivity <> blnValue Then
                mclsOld.pAltSensitivity = blnValue
                lCount += 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTTS.Label23.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.STATES
            End If

            ' Reached only when no step threw, whether or not any row was added. A record with no
            ' changes still returns 1.
            Return 1

        Catch ex As Exception
            ' Any conversion or indexing error ends up here as 0, including a write past the end
            ' of aGrid. Changes already made to mclsOld, aGrid and lCount in this call are not
            ' rolled back.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Clears the stored flags of one detector in mclsOld, so any flag still set in the next
    ''' decoded record counts as a change from False and gets a row again.
    ''' </summary>
    Private Sub ResetOldDetectorObjects(ByVal intDetectorNumber As Integer)

        With mclsOld
            ' Only 1 and 2 are handled; any other number changes nothing. Serials and detector
            ' count are not touched.
            Select Case intDetectorNumber
                Case 1
                    .pFireAlarmRelay1 = False
                    .pActionAlarmRelay1 = False
                    .pInfoAlarmRelay1 = False
                    .pAirflowTooSmall1 = False
                    .pAirflowTooLarge1 = False
                    .pCommunicationErrorDet1 = False
                    .pDetectorDefective1 = False
                    .pProgramFault1 = False
                    .pDetectorDusty1 = False
                    .pPressurePoti1 = False
                    .pAirflowLimit1 = False
                    .pWrongID1 = False
                    .pWrongSensitivity1 = False
                Case 2
                    .pFireAlarmRelay2 = False
                    .pActionAlarmRelay2 = False
                    .pInfoAlarmRelay2 = False
                    .pAirflowTooSmall2 = False
                    .pAirflowTooLarge2 = False
                    .pCommunicationErrorDet2 = False
                    .pDetectorDefective2 = False
                    .pProgramFault2 = False
                    .pDetectorDusty2 = False
                    .pPressurePoti2 = False
                    .pAirflowLimit2 = False
                    .pWrongID2 = False
                    .pWrongSensitivity2 = False
            End Select
        End With

    End Sub


End Module
