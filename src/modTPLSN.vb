''' <summary>
''' Turns each logged record into grid rows, one row for every value that changed since the previous
''' record. The comparison state lives in this module between calls, so records must be passed in
''' log order for each device.
''' </summary>
Module modTPLSN

    'strings to be used by functions in this module
    Private Const mstrSEPARATOR As String = ";"

    'declare private class objects
    Private mclsOld As New clsTPLSN
    ''' <summary>
    ''' mclsOld holds the last reported state and mclsNew holds the record being decoded. Both
    ''' persist for the life of the module, so a row is written only when a value differs from what
    ''' an earlier call left in mclsOld.
    ''' </summary>
    Private mclsNew As New clsTPLSN


    ''' <summary>
    ''' Only raises the flags. The reload happens on the next Decoder_TPLSN call, which loads both
    ''' objects from that record, so that record is compared against itself and not against the
    ''' previous project.
    ''' </summary>
    Friend Sub RestartClasses()
        'force a class reset on both classes (e.g. when a new project is opened)
        mclsNew.RestartClass = True
        mclsOld.RestartClass = True
    End Sub

    'converts boolean value to TEXT
    Private Function ValueConvert(ByVal blnValue As Boolean) As String

        ' The text is read from the form labels each time this is called, so the grid shows
        ' whatever those labels hold at that moment.
        If blnValue Then
            Return frmStrings.Label9.Text   'YES
        Else
            Return frmStrings.Label10.Text  'NO
        End If

    End Function

    ''' <summary>
    ''' Decodes the TPLSN event
    ''' </summary>
    ''' <param name="aGrid">The target grid string array</param>
    ''' <param name="lCount">Pointer to latest grid element</param>
    ''' <param name="strDate">The event date</param>
    ''' <param name="strTime">The event time</param>
    ''' <param name="astrField">The logger string</param>
    ''' <param name="intDeviceNum">The device number</param>
    ''' <param name="blnNewDev">True if this is the first encounter with a device of this type</param>
    ''' <remarks></remarks>
    Friend Function Decoder_TPLSN _
    (ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, ByVal strDate As String, ByVal strTime As String, _
     ByRef astrField() As String, ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean) As Long

        ' Returns 1 when mclsNew.SetClassObjects reports a change and the checks below ran.
        ' Returns 0 when a field is malformed, when nothing is to be done, or when an exception is
        ' caught. False converts to 0 because the return type is Long. lCount is ByRef and always
        ' points at the last filled row, so each row is written at lCount + 1. One call can add up
        ' to 35 rows: 1 device row, 3 count and serial rows, and 31 flag rows. aGrid must
        ' therefore have room up to lCount + 35, or the index error lands in the Catch.
        Dim bytSerialDev As Byte() = New Byte(1) {}
        Dim bytSerialEve As Byte() = New Byte(1) {}
        Dim bytSerialDet1 As Byte() = New Byte(1) {}
        Dim bytSerialDet2 As Byte() = New Byte(1) {}
        Dim astrSerial() As String
        Dim blnVal As Boolean
        Dim blnFound As Boolean = False
        Dim blnNewSerial As Boolean
        Dim bytNumOfDetectors As Byte
        Dim bytAirflowRelay As Byte
        Dim bytSerialDev_Len As Byte
        Dim lngI As Long
        Dim lngOrigCount As Long
        Dim strNumDev As String
        Dim strNumEve As String
        Dim strSerialDev As String
        Dim strPattern As String
        Dim strSerial1 As String
        Dim strSerial2 As String
        Dim strText As String

        'define the size of the expected array to be associated to the passed one
        If astrField.GetUpperBound(0) < 42 Then

            'array's size is not correct - exit
            Return False
        End If

        ' Every CByte, CDbl or grid index failure below ends in the Catch and returns 0. Because
        ' lCount is ByRef, rows added before the failure stay counted.
        Try
            'read the data originated by the device and separate them
            'Device Serial Number
            strSerialDev = astrField(3).Replace(" ", "")

            ' The serial field must split into exactly two parts. For example, "12;34" is
            ' accepted, while "12" or "1;2;3" returns 0.
            astrSerial = astrField(4).Split(mstrSEPARATOR)
            If astrSerial.GetUpperBound(0) = 1 Then 'correct serial number

                'split array in 2 halves
                For lngI = 0 To astrSerial.GetUpperBound(0)
                    ' Each part must be a whole number from 0 to 255. For example, "300" makes
                    ' CByte throw, and the Catch returns 0.
                    bytSerialDev(lngI) = CByte(astrSerial(lngI))
                Next
            Else

                'array's size is not correct - exit
                Return False
            End If

            'Serial length
            bytSerialDev_Len = CByte(astrField(8))
            'reserved byte (nn)
            bytAirflowRelay = 0

            'perform the same operation for Event Serial Number 
            astrSerial = astrField(12).Split(mstrSEPARATOR)
            ' Same two-part, 0 to 255 rule as the device serial.
            If astrSerial.GetUpperBound(0) = 1 Then

                For lngI = 0 To astrSerial.GetUpperBound(0)
                    bytSerialEve(lngI) = CByte(astrSerial(lngI))
                Next
            Else

                'array's size is not correct - exit
                Return False
            End If

            strNumEve = astrField(15).Replace(" ", "")
            ' Only checked to be numeric. It is passed on to SetClassObjects as a string, not
            ' converted here.
            If IsNumeric(strNumEve) = False Then 'Transmitted EvEntries is not a number

                'size of array is not correct - exit
                Return False
            End If

            'Detector 1 Serial Number
            'Event ID is bytes # 24 & 25 so ignore them
            astrSerial = astrField(26).Split(mstrSEPARATOR)
            ' Same two-part, 0 to 255 rule as the device serial.
            If astrSerial.GetUpperBound(0) = 1 Then
                'bytes 22 and 23 - serialno of detector 1
                For lngI = 0 To astrSerial.GetUpperBound(0)
                    bytSerialDet1(lngI) = CByte(astrSerial(lngI))
                Next
            Else

                'array's size is not correct - exit
                Return False
            End If

            'Number Of Detectors
            strNumDev = astrField(29).Replace(" ", "")
            ' Only checked to be numeric. It is passed on as a string, like strNumEve.
            If IsNumeric(strNumDev) = False Then 'Transmitted NumOfDet is not a number

                'size of array is not correct - exit
                Return False
            End If

            'Detector 2 Serial Number
            astrSerial = astrField(40).Split(mstrSEPARATOR)
            ' Same two-part, 0 to 255 rule as the device serial.
            If astrSerial.GetUpperBound(0) = 1 Then
                'bytes 38 and 39 - serial No of Detector 2
                For lngI = 0 To astrSerial.GetUpperBound(0)
                    bytSerialDet2(lngI) = CByte(astrSerial(lngI))
                Next
            Else

                'array's size is not correct - exit
                Return False
            End If

            'the array now contains all the hex parameters - new class object must be created
            If mclsNew.RestartClass Or mclsOld.RestartClass Or blnNewDev Then

                'restart of a new device - old and new classes must be initialized
                mclsOld.SetClassObjects(bytSerialDev, bytSerialDev_Len, bytAirflowRelay, bytSerialEve, strNumEve, _
                                        bytSerialDet1, strNumDev, bytSerialDet2)
                ' Both objects get the same bytes, so the SetClassObjects call after this block
                ' starts from a state equal to this record.
                mclsNew.SetClassObjects(bytSerialDev, bytSerialDev_Len, bytAirflowRelay, bytSerialEve, strNumEve, _
                                        bytSerialDet1, strNumDev, bytSerialDet2)
                ' The restart flags are cleared only here, so a RestartClasses call stays pending
                ' until a record passes every field check above.
                mclsNew.RestartClass = False
                mclsOld.RestartClass = False
            End If

            ' This call's return value alone decides whether any row is written for this record.
            ' The same bytes are loaded again even right after a restart.
            blnNewSerial = mclsNew.SetClassObjects(bytSerialDev, bytSerialDev_Len, bytAirflowRelay, bytSerialEve, strNumEve, _
                                                   bytSerialDet1, strNumDev, bytSerialDet2)

            'write events into the data grid
            If blnNewSerial Then

                lngOrigCount = lCount
                ' The date and time text is shared by every row of this record. For example, with
                ' strDate "D" and strTime "T" it reads "D - T", and becomes "D - T - 3" when field
                ' 3 holds the single character "3".
                strText = strDate & " - " & strTime
                'add program revision if any
                If strSerialDev.Length = 1 Then
                    ' Appended only when field 3, with spaces removed, is exactly one character
                    ' long.
                    strText = strText & " - " & strSerialDev
                End If
                'device identifier only for first event
                If blnNewDev = True Then
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStrings.Label24.Text & ": " & frmMain.GetDeviceName(intDeviceNum)   'DEVICE TYPE:
                    aGrid(lCount).strValue = ""
                    aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
                End If
                ' These prefixes end in " - ", and every row below that uses one adds another
                ' space before the label text.
                strPattern = frmStringsTTS.Label1.Text & " - "
                strSerial1 = frmStringsTTS.Label2.Text & " - "
                strSerial2 = frmStringsTTS.Label3.Text & " - "

                'write info only if different from the previous one
                '---------- Event 1 -----------
                bytNumOfDetectors = mclsNew.pNumberOfDetectors
                ' A count row is written only on change, and mclsOld is updated first so the next
                ' record compares against the new count.
                If bytNumOfDetectors <> mclsOld.pNumberOfDetectors Then

                    'update and write data
                    mclsOld.pNumberOfDetectors = bytNumOfDetectors
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTTS.Label28.Text & ": " & bytNumOfDetectors
                    aGrid(lCount).strValue = ""
                    aGrid(lCount).intEventType = frmMain.ETYPE.INTERN

                    blnFound = True
                End If

                '---------- Event 2 -----------
                If mclsOld.pSerialDet1 <> mclsNew.pSerialDet1 AndAlso CDbl(mclsNew.pSerialDet1) > 0 Then

                    'update old value with new one
                    mclsOld.pSerialDet1 = mclsNew.pSerialDet1
                    'update count and fill array with string information
                    lCount += 1
                    ' Reached only when the detector 1 serial changed and converts to a number
                    ' above 0. A serial that converts to 0 never gets a row, and a non-numeric
                    ' serial makes CDbl throw into the Catch.
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label18.Text & ": " & mclsNew.pSerialDet1  'SERIAL NUMBER
                    aGrid(lCount).strValue = ""
                    aGrid(lCount).intEventType = frmMain.ETYPE.INTERN

                    blnFound = True
                End If

                '---------- Event 3 -----------
                If mclsOld.pSerialDet2 <> mclsNew.pSerialDet2 AndAlso CDbl(mclsNew.pSerialDet2) > 0 Then

                    'update old value with new one
                    mclsOld.pSerialDet2 = mclsNew.pSerialDet2
                    'update count and fill array with string information
                    lCount += 1
                    ' Same rule for detector 2: changed, and numeric above 0.
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label18.Text & ": " & mclsNew.pSerialDet2  'SERIAL NUMBER
                    aGrid(lCount).strValue = ""
                    aGrid(lCount).intEventType = frmMain.ETYPE.INTERN

                    blnFound = True
                End If

                ' When a count or serial row was written, both objects are loaded again from this
                ' record's bytes before the relay and fault checks run. Those checks therefore
                ' compare against that reloaded state.
                If blnFound Then
                    'force copy of class information only for the first time
                    mclsOld.SetClassObjects(bytSerialDev, bytSerialDev_Len, bytAirflowRelay, bytSerialEve, strNumEve, _
                                    bytSerialDet1, strNumDev, bytSerialDet2)
                    mclsNew.SetClassObjects(bytSerialDev, bytSerialDev_Len, bytAirflowRelay, bytSerialEve, strNumEve, _
                                            bytSerialDet1, strNumDev, bytSerialDet2)
                End If


                '------------- Event 4 --------------
                blnVal = mclsNew.pInfoAlarmRelay1
                ' Pattern for every flag below: mclsOld takes the new value before the row is
                ' written, so each change is reported once. The row's value column shows the new
                ' state as Yes or No.
                If mclsOld.pInfoAlarmRelay1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pInfoAlarmRelay1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    ' Detector-specific rows put the detector serial in the strSerialEve column in
                    ' place of the event serial.
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label4.Text    'INFO ALARM RELAY  - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    ' Relay rows use event type 1. The count and serial rows use 0, fault-type
                    ' rows use 2, and the LSN and alternate sensitivity rows use 3.
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS

                End If

                '------------- Event 5 --------------
                blnVal = mclsNew.pActionAlarmRelay1
                If mclsOld.pActionAlarmRelay1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pActionAlarmRelay1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label5.Text    'ACTION ALARM RELAY - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
                End If

                '------------- Event 6 --------------
                blnVal = mclsNew.pFireAlarmRelay1
                If mclsOld.pFireAlarmRelay1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pFireAlarmRelay1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label6.Text    'FIRE ALARM RELAY - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
                End If

                '------------- Event 7 --------------
                blnVal = mclsNew.pInfoAlarmRelay2
                If mclsOld.pInfoAlarmRelay2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pInfoAlarmRelay2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    ' Detector 2 rows put pSerialDet2 in the strSerialEve column, the same way
                    ' detector 1 rows use pSerialDet1.
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label4.Text    'INFO ALARM RELAY - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
                End If

                '------------ Event 8 --------------
                blnVal = mclsNew.pActionAlarmRelay2
                If mclsOld.pActionAlarmRelay2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pActionAlarmRelay2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label5.Text    'ACTION ALARM RELAY - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
                End If

                '---------- Event 9 ---------------
                blnVal = mclsNew.pFireAlarmRelay2
                If mclsOld.pFireAlarmRelay2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pFireAlarmRelay2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label6.Text    'FIRE ALARM RELAY - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
                End If

                '---------- Event a------------
                blnVal = mclsNew.pFaultRelay
                If mclsOld.pFaultRelay <> blnVal Then

                    'update old value with new one
                    mclsOld.pFaultRelay = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    ' The fault relay is not tied to a detector, so this row keeps the event
                    ' serial and has no detector prefix.
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTTS.Label7.Text       'FAULT RELAY
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '-------- Event b --------------
                blnVal = mclsNew.pAirflowTooSmall1
                If mclsOld.pAirflowTooSmall1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pAirflowTooSmall1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label8.Text    'AIRFLOW TOO SMALL - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '-------- Event c ----------
                blnVal = mclsNew.pAirflowTooLarge1
                If mclsOld.pAirflowTooLarge1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pAirflowTooLarge1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label9.Text   'AIRFLOW TOO LARGE - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '-------- Event d ----------
                blnVal = mclsNew.pAirflowTooSmall2
                If mclsOld.pAirflowTooSmall2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pAirflowTooSmall2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label8.Text    'AIRFLOW TOO SMALL - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '-------- Event e ----------
                blnVal = mclsNew.pAirflowTooLarge2
                If mclsOld.pAirflowTooLarge2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pAirflowTooLarge2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label9.Text    'AIRFLOW TOO LARGE - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '-------- Event f ----------
                blnVal = mclsNew.pCommunicationErrorDet1
                If mclsOld.pCommunicationErrorDet1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pCommunicationErrorDet1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label10.Text    'COMMUNICATION ERROR - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '-------- Event G ----------
                blnVal = mclsNew.pCommunicationErrorDet2
                If mclsOld.pCommunicationErrorDet2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pCommunicationErrorDet2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label10.Text   'COMMUNICATION ERROR - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '-------- Event h ----------
                blnVal = mclsNew.pCommunicationError
                If mclsOld.pCommunicationError <> blnVal Then

                    'update old value with new one
                    mclsOld.pCommunicationError = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    ' The pattern-level communication error uses strPattern. The detector-level
                    ' errors above use strSerial1 and strSerial2 with the same label.
                    aGrid(lCount).strText = strPattern & " " & frmStringsTTS.Label10.Text      'COMMUNICATION ERROR
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '-------- Event i ----------
                blnVal = mclsNew.pCollectiveFault
                If mclsOld.pCollectiveFault <> blnVal Then

                    'update old value with new one
                    mclsOld.pCollectiveFault = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    ' Collective fault is pattern-level, so it keeps the event serial rather than
                    ' a detector serial.
                    aGrid(lCount).strText = strPattern & " " & frmStringsTTS.Label11.Text      'COLLECTIVE FAULT
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If


                '------------- Event -------------
                blnVal = mclsNew.pLSNready
                If mclsOld.pLSNready <> blnVal Then

                    'update old value with new one
                    mclsOld.pLSNready = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    ' Type 3 is used only here and for alternate sensitivity. The value is still
                    ' Yes or No.
                    aGrid(lCount).strText = frmStringsTTS.Label25.Text      'LSN NEW DETECTOR LEARNED:
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.STATES
                End If

                '----------- Event ----------
                blnVal = mclsNew.pWrongID1
                If mclsOld.pWrongID1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pWrongID1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    ' Wrong ID is type 2, the same as the other faults, even though it sits after
                    ' the type 3 LSN row.
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label26.Text    'WRONG DETECTOR ID - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '------------ Event -----------
                blnVal = mclsNew.pWrongID2
                If mclsOld.pWrongID2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pWrongID2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label26.Text    'WRONG DETECTOR ID - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '----------- Event ------------
                blnVal = mclsNew.pWrongSensitivity1
                If mclsOld.pWrongSensitivity1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pWrongSensitivity1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label27.Text    'DIFFERENT SENSITIVITY - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '------------ Event ------------
                blnVal = mclsNew.pWrongSensitivity2
                If mclsOld.pWrongSensitivity2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pWrongSensitivity2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label27.Text    'DIFFERENT SENSITIVITY - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '-------- Event  ----------
                blnVal = mclsNew.pDetectorDefective1
                If mclsOld.pDetectorDefective1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pDetectorDefective1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    ' From here on the detector 1 faults are grouped together, and then detector 2
                    ' repeats the same labels. Row order in the grid follows this code order, not
                    ' the event numbering.
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label13.Text    'DETECTOR DEFECTIVE - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '------------ Event 1 ----------
                blnVal = mclsNew.pProgramFault1
                If mclsOld.pProgramFault1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pProgramFault1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label14.Text    'PROGRAMMING FAULT - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '------------ Event m --------------------
                blnVal = mclsNew.pDetectorDusty1
                If mclsOld.pDetectorDusty1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pDetectorDusty1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label15.Text    'DETECTOR DUSTY - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '------------ Event n --------------------
                blnVal = mclsNew.pPressurePoti1
                If mclsOld.pPressurePoti1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pPressurePoti1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label16.Text       'PRESSURE POTI - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '------------ Event o -------------------
                blnVal = mclsNew.pAirflowLimit1
                If mclsOld.pAirflowLimit1 <> blnVal Then

                    'update old value with new one
                    mclsOld.pAirflowLimit1 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
                    aGrid(lCount).strText = strSerial1 & " " & frmStringsTTS.Label17.Text       'AIRFLOW LIMIT - DETECTOR 1
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '------------ Event p -------------------
                blnVal = mclsNew.pDetectorDefective2
                If mclsOld.pDetectorDefective2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pDetectorDefective2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    ' Uses the same label as detector 1 (Label13). Only the prefix and the serial
                    ' column tell the two detectors apart.
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label13.Text    'DETECTOR DEFECTIVE - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '------------ Event q -------------------
                blnVal = mclsNew.pProgramFault2
                If mclsOld.pProgramFault2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pProgramFault2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label14.Text    'PROGRAMMING FAULT - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '---------------- Event r .............
                blnVal = mclsNew.pDetectorDusty2
                If mclsOld.pDetectorDusty2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pDetectorDusty2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label15.Text    'DETECTOR DUSTY - DETECTOR 2 
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '------------ Event s ----------------------
                blnVal = mclsNew.pPressurePoti2
                If mclsOld.pPressurePoti2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pPressurePoti2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label16.Text       'PRESSURE POTI - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '----------------- Event t -------------------
                blnVal = mclsNew.pAirflowLimit2
                If mclsOld.pAirflowLimit2 <> blnVal Then

                    'update old value with new one
                    mclsOld.pAirflowLimit2 = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
                    aGrid(lCount).strText = strSerial2 & " " & frmStringsTTS.Label17.Text       'AIRFLOW LIMIT - DETECTOR 2
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
                End If

                '----------------- Event u -------------------
                blnVal = mclsNew.pAltSensitivity
                If mclsOld.pAltSensitivity <> blnVal Then

                    'update old value with new one
                    mclsOld.pAltSensitivity = blnVal
                    'update count and fill array with string information
                    lCount += 1
                    aGrid(lCount).strDate = strText
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    ' Alternate sensitivity applies to the whole device, so the row has no prefix
                    ' and keeps the event serial.
                    aGrid(lCount).strText = frmStringsTTS.Label23.Text      'ATTENTION! ALTERNATE SENSITIVITY
                    aGrid(lCount).strValue = ValueConvert(blnVal)
                    aGrid(lCount).intEventType = frmMain.ETYPE.STATES
                End If

                Return 1
            Else

                'we are within the same device/socket - nothing to be done
                Return False

            End If

        Catch objExcept As Exception

            ' Any exception returns 0. Rows already written in this call remain in aGrid, and
            ' lCount still counts them.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reset old detector objects
    ''' </summary>
    ''' <param name="intDetectorNumber">The objects that must be reset</param>
    ''' <remarks></remarks>
    Private Sub ResetOldDetectorObjects(ByVal intDetectorNumber As Integer)

        'note: description of column 8 bits - must correspond to the ones used on "SetClassObjects"
        With mclsOld
            'byte 30
            Select Case intDetectorNumber
                ' Sets every per-detector flag in mclsOld to False. A later record whose flag is
                ' True then produces a row, while one whose flag is False produces none. Serials,
                ' the detector count and the device-wide flags are not touched: the fault relay,
                ' communication error, collective fault, LSN ready and alternate sensitivity.
                Case 1
                    .pFireAlarmRelay1 = False 'alarm relay - fire
                    .pActionAlarmRelay1 = False 'alarm relay - others
                    .pInfoAlarmRelay1 = False 'alarm relay - info alarm
                    .pAirflowTooSmall1 = False 'event #8 - air flow too small
                    .pAirflowTooLarge1 = False 'event #9 - air flow too large
                    .pCommunicationErrorDet1 = False 'event #10
                    .pDetectorDefective1 = False 'event #12
                    .pProgramFault1 = False 'event #13
                    .pDetectorDusty1 = False 'event #21
                    .pPressurePoti1 = False 'event #17
                    .pAirflowLimit1 = False 'event #18
                    .pWrongID1 = False 'event #23
                    .pWrongSensitivity1 = False 'event #28

                ' Detector 2 clears the same thirteen flags as detector 1. Any other number falls
                ' through the Select and changes nothing.
                Case 2
                    .pFireAlarmRelay2 = False 'alarm relay - fire
                    .pActionAlarmRelay2 = False 'alarm relay - others
                    .pInfoAlarmRelay2 = False 'alarm relay - info alarm
                    .pAirflowTooSmall2 = False 'event #8 - air flow too small
                    .pAirflowTooLarge2 = False 'event #9 - air flow too large
                    .pCommunicationErrorDet2 = False 'event #10 
                    .pDetectorDefective2 = False 'event #12
                    .pProgramFault2 = False 'event #13
                    .pDetectorDusty2 = False 'event #21
                    .pPressurePoti2 = False 'event #17
                    .pAirflowLimit2 = False 'event #18
                    .pWrongID2 = False 'event #23
                    .pWrongSensitivity2 = False 'event #28
            End Select
        End With

    End Sub

End Module
