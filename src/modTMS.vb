' Turns one record of already split text fields into rows of an event grid, and writes rows only
' for values that changed since the previous record. Two module-level clsTMS instances keep state
' across calls: mclsNew is reloaded from every record, while mclsOld holds the last reported value
' of each flag and changes only when a row is written for that flag. RestartClasses marks both
' instances for a full reload, which Decoder_TMS carries out on its next call; it does the same
' whenever the caller signals a new device. Records must be fed to Decoder_TMS one at a time and
' in order. The caller owns the grid array and lCount, and it finds the new rows above its
' previous count.
Option Explicit On

Module modTMS
    ''' <summary>
    ''' Splits the multi-byte fields, such as "12;34" for Adress_C, into their byte parts.
    ''' </summary>
    Private Const mstrSEPARATOR As String = ";"
    ''' <summary>
    ''' mclsOld is the reference state that each new record is compared with. It lives for the whole
    ''' session, so the comparison carries over from one call to the next until RestartClasses or a
    ''' new device forces a resync.
    ''' </summary>
    Private mclsOld As New clsTMS
    Private mclsNew As New clsTMS

    ''' <summary>
    ''' Only sets the flags and decodes nothing. The resync happens inside the next Decoder_TMS
    ''' call, which then loads both instances from that record.
    ''' </summary>
    Friend Sub RestartClasses()

        mclsNew.RestartClass = True
        mclsOld.RestartClass = True

    End Sub

    ''' <summary>
    ''' Maps a flag to one of two captions taken from frmStrings: Label9 for True and Label10 for
    ''' False. The grid therefore shows localised text instead of True/False.
    ''' </summary>
    Private Function ValueConvert(ByVal blnValue As Boolean) As String

        If blnValue Then
            Return frmStrings.Label9.Text
        Else
            Return frmStrings.Label10.Text
        End If

    End Function

    ''' <summary>
    ''' Decodes astrField into mclsNew, then appends one grid row per reported change at
    ''' aGrid(lCount + 1) onward. Each row advances lCount, so the caller must size aGrid with room
    ''' for up to 27 rows past the current lCount: one new-device row, one serial row, three
    ''' alarm/fire/fault rows, five chamber rows and seventeen further flags. It returns 1 when the
    ''' whole record is processed. It returns 0 on short or malformed input, or on any exception,
    ''' which is caught and dropped. If the exception comes part-way through, the rows already
    ''' written stay and lCount stays advanced.
    ''' </summary>
    Friend Function Decoder_TMS( _
        ByRef aGrid() As frmMain.StructGrid, _
        ByRef lCount As Long, _
        ByVal strDate As String, _
        ByVal strTime As String, _
        ByRef astrField() As String, _
        ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean _
        ) As Long
        'Rückgabe -> 0 Fehler/Abbruch
        '            1 ok
        Dim aListOfBytes() As String
        Dim abAdress_C(1) As Byte
        Dim abVersion_Dev(2) As Byte
        Dim bPartDuration As Byte
        Dim abVersion_Eve(1) As Byte
        Dim abS_N_Dev(1) As Byte
        Dim blnOKDev As Boolean = False
        Dim blnValue As Boolean
        Dim lPos As Long
        Dim x As Long
        Dim lStartPos As Long
        Dim strPart As String
        Dim strAdress As String
        Dim strText As String
        Dim strDateTime As String

        Decoder_TMS = 0

        ' The record needs an upper bound of at least 35, which means 36 fields. Shorter input
        ' returns 0 before anything is parsed or changed.
        If astrField.GetUpperBound(0) < 35 Then Exit Function

        Try
            'Adresse
            strAdress = astrField(3).Replace(" ", "")

            'Adress_C
            aListOfBytes = astrField(4).Split(CChar(mstrSEPARATOR))
            ' The field must split into exactly two parts, giving an upper bound of 1. For
            ' example, "12;34" gives {12, 34}, while "12;34;5" or "12" exits with 0. A part
            ' outside 0–255, or one that is not numeric, makes CByte throw, and the Catch turns
            ' that into 0.
            If aListOfBytes.GetUpperBound(0) = 1 Then
                For lPos = 0 To aListOfBytes.GetUpperBound(0)
                    abAdress_C(lPos) = CByte(aListOfBytes(lPos))
                Next lPos
            Else
                Exit Function
            End If

            'Version_TMS
            strText = astrField(5).Replace(" ", "")
            ' Spaces have already been removed, so "1 2" is tested as "12". The value is passed on
            ' as text, not as a number.
            If Not IsNumeric(strText) Then Exit Function

            'Version_Dev
            aListOfBytes = astrField(28).Split(CChar(mstrSEPARATOR))
            ' Version_Dev is the only list that needs three parts, for example "1;2;3". Any other
            ' count exits with 0.
            If aListOfBytes.GetUpperBound(0) = 2 Then
                For lPos = 0 To aListOfBytes.GetUpperBound(0)
                    abVersion_Dev(lPos) = CByte(aListOfBytes(lPos))
                Next lPos
            Else
                Exit Function
            End If

            'bPartDuration
            bPartDuration = CByte(astrField(29))

            'Version_Eve
            aListOfBytes = astrField(30).Split(CChar(mstrSEPARATOR))
            ' Like Adress_C, exactly two byte parts are required here.
            If aListOfBytes.GetUpperBound(0) = 1 Then
                For lPos = 0 To aListOfBytes.GetUpperBound(0)
                    abVersion_Eve(lPos) = CByte(aListOfBytes(lPos))
                Next lPos
            Else
                Exit Function
            End If

            'abS_N_Dev
            aListOfBytes = astrField(33).Split(CChar(mstrSEPARATOR))
            ' Serial bytes also need exactly two parts. This is the last field read, so fields 34
            ' and 35 are never used even though the length check requires them.
            If aListOfBytes.GetUpperBound(0) = 1 Then
                For lPos = 0 To aListOfBytes.GetUpperBound(0)
                    abS_N_Dev(lPos) = CByte(aListOfBytes(lPos))
                Next lPos
            Else
                Exit Function
            End If

            ' On a restart or a new device, both instances are loaded from this same record. The
            ' old/new comparisons below then start from a common baseline and not from state left
            ' by an earlier device or session.
            If mclsNew.RestartClass Or mclsOld.RestartClass Or blnNewDev Then
                mclsOld.SetClassObjects( _
                    abAdress_C, _
                    strText, _
                    abVersion_Dev, _
                    bPartDuration, _
                    abVersion_Eve, _
                    abS_N_Dev _
                    )
                ' mclsNew is loaded here and loaded again just below. Only the second call's
                ' Boolean result decides whether the record is accepted.
                mclsNew.SetClassObjects( _
                    abAdress_C, _
                    strText, _
                    abVersion_Dev, _
                    bPartDuration, _
                    abVersion_Eve, _
                    abS_N_Dev _
                    )
                ' Both flags are cleared so the next record is compared normally. They are cleared
                ' before the validity check, so a record rejected after a restart still uses up
                ' the restart.
                mclsNew.RestartClass = False
                mclsOld.RestartClass = False
            End If

            'Objekt gültig?
            If mclsNew.SetClassObjects( _
                abAdress_C, _
                strText, _
                abVersion_Dev, _
                bPartDuration, _
                abVersion_Eve, _
                abS_N_Dev _
                ) <> True Then Exit Function

            ' Every row from this record shares one timestamp text, which is date, time and, in
            ' some cases, the address.
            lStartPos = lCount
            strDateTime = strDate & " - " & strTime

            ' The address is appended only when it is a single character once spaces are removed.
            ' For example, " 5" gives "date - time - 5", while "1 2" becomes "12" and is left out.
            If strAdress.Length = 1 Then
                strDateTime = strDateTime & " - " & strAdress
            End If

            ' A new device gets an INTERN marker row, named through frmMain.GetDeviceName, ahead
            ' of any change rows for it.
            If blnNewDev Then
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStrings.Label24.Text & ": " & frmMain.GetDeviceName(intDeviceNum)
                aGrid(lCount).strValue = ""
                aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
            End If

            ' A serial change is reported only when the new serial parses as greater than zero.
            ' Otherwise mclsOld keeps its old serial and the test runs again on the next record. A
            ' serial that is not numeric makes CDbl throw, and the function returns 0.
            If mclsOld.pSerialDev <> mclsNew.pSerialDev Then
                If CDbl(mclsNew.pSerialDev) > 0 Then
                    mclsOld.pSerialDev = mclsNew.pSerialDev
                    lCount = lCount + 1
                    aGrid(lCount).strDate = strDateTime
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    aGrid(lCount).strText = frmStringsTMS.Label18.Text & ": " & mclsNew.pSerialDev
                    aGrid(lCount).strValue = ""
                    aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
                    blnOKDev = True
                End If
            End If
            ' After a serial change, both instances are reloaded from this record, just as on a
            ' restart. The flags of the new unit are then compared against a fresh baseline.
            If blnOKDev Then
                mclsOld.SetClassObjects( _
                    abAdress_C, _
                    strText, _
                    abVersion_Dev, _
                    bPartDuration, _
                    abVersion_Eve, _
                    abS_N_Dev _
                    )
                mclsNew.SetClassObjects( _
                    abAdress_C, _
                    strText, _
                    abVersion_Dev, _
                    bPartDuration, _
                    abVersion_Eve, _
                    abS_N_Dev _
                    )
            End If

            'Alarm
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pActionAlarm
            ' This pattern repeats for every flag below. When the old value differs, only that
            ' property of mclsOld is updated and one row is written. Each transition is therefore
            ' reported once, and a steady value writes nothing on later records.
            If mclsOld.pActionAlarm <> blnValue Then
                mclsOld.pActionAlarm = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label12.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
            End If

            'Fire
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pFireAlarm
            ' The fire flag is compared and written the same way, with event type ALARMS.
            If mclsOld.pFireAlarm <> blnValue Then
                mclsOld.pFireAlarm = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label13.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
            End If

            'Fault
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pFault
            ' A change in the fault flag is logged as FAULTS, unlike the two alarm flags above.
            If mclsOld.pFault <> blnValue Then
                mclsOld.pFault = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label14.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Feuerprobekammer belegt
            '-----------------------------------------------------------------------
            For x = 0 To 4
                ' Five indexed flags are checked, and indices 0–4 are labelled A–E after the
                ' Label16 caption. For example, a change at index 2 writes "<Label16> C".
                blnValue = mclsNew.pFirePlace(x)
                If mclsOld.pFirePlace(x) <> blnValue Then
                    mclsOld.pFirePlace(x) = blnValue
                    lCount = lCount + 1
                    aGrid(lCount).strDate = strDateTime
                    aGrid(lCount).intDevice = intDeviceNum
                    aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                    aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                    Select Case x
                        Case 0
                            strPart = "A"
                        Case 1
                            strPart = "B"
                        Case 2
                            strPart = "C"
                        Case 3
                            strPart = "D"
                        Case 4
                            strPart = "E"
                        Case Else
                            strPart = "?"
                    End Select
                    aGrid(lCount).strText = frmStringsTMS.Label16.Text & " " & strPart
                    aGrid(lCount).strValue = ValueConvert(blnValue)
                    aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
                End If
            Next x

            'Fire Airflow initialisation is running
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pAirflowInit
            ' The airflow-initialisation flag is a state and not a fault, so it is logged as
            ' STATES.
            If mclsOld.pAirflowInit <> blnValue Then
                mclsOld.pAirflowInit = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label15.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.STATES
            End If

            'Fire Airflow too large
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pAirflowTooLarge
            ' From here on, each flag carries its own caption from frmStringsTMS. The caption
            ' number does not follow the order of the checks, so match captions by name and not by
            ' position.
            If mclsOld.pAirflowTooLarge <> blnValue Then
                mclsOld.pAirflowTooLarge = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label1.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Fire Airflow too small
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pAirflowTooSmall
            ' Like the case above, this flag is logged as FAULTS.
            If mclsOld.pAirflowTooSmall <> blnValue Then
                mclsOld.pAirflowTooSmall = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label2.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Airflow too large in Dynamic
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pAirflowTooLargeDyn
            ' The dynamic-mode variants are separate properties, compared and reported
            ' independently of the plain airflow flags.
            If mclsOld.pAirflowTooLargeDyn <> blnValue Then
                mclsOld.pAirflowTooLargeDyn = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label4.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Airflow too small in Dynamic
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pAirflowTooSmallDyn
            ' Logged as FAULTS, with caption Label5.
            If mclsOld.pAirflowTooSmallDyn <> blnValue Then
                mclsOld.pAirflowTooSmallDyn = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label5.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Airflow initialisation is tepmoary aborted
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pAirflowInitAborted
            ' This uses caption Label3 and event type FAULTS.
            If mclsOld.pAirflowInitAborted <> blnValue Then
                mclsOld.pAirflowInitAborted = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label3.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Chamber is dirty
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pChamberDirty
            ' A change in the chamber-dirty flag is logged as FAULTS with caption Label6.
            If mclsOld.pChamberDirty <> blnValue Then
                mclsOld.pChamberDirty = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label6.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Failure of one detector
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pDetectorFailure
            ' A change in the detector-failure flag is logged as FAULTS with caption Label7.
            If mclsOld.pDetectorFailure <> blnValue Then
                mclsOld.pDetectorFailure = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label7.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Program error
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pProgramError
            ' A change in the program-error flag is logged as FAULTS with caption Label8.
            If mclsOld.pProgramError <> blnValue Then
                mclsOld.pProgramError = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label8.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Bus error
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pBusError
            ' The bus-error caption is Label10 of frmStringsTMS, not the Label10 of frmStrings
            ' that ValueConvert uses.
            If mclsOld.pBusError <> blnValue Then
                mclsOld.pBusError = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label10.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'StartUpState
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pStartUpState
            ' The start-up state is logged as STATES.
            If mclsOld.pStartUpState <> blnValue Then
                mclsOld.pStartUpState = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label17.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.STATES
            End If

            'Red. Fan activ
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pRedundantFanActive
            ' Redundant-fan activity is logged as STATES with caption Label11.
            If mclsOld.pRedundantFanActive <> blnValue Then
                mclsOld.pRedundantFanActive = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label11.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.STATES
            End If

            'Wrong sensitivity
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pWrongSensitivity
            ' Wrong sensitivity is logged as FAULTS with caption Label9.
            If mclsOld.pWrongSensitivity <> blnValue Then
                mclsOld.pWrongSensitivity = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label9.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Bus ready
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pBusReady
            ' Bus ready is logged as STATES with caption Label19.
            If mclsOld.pBusReady <> blnValue Then
                mclsOld.pBusReady = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label19.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.STATES
            End If

            'Room Identification: PreAlarm Failed
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pRoomIdentAtPreAlarmFailed
            ' Among the room-identification flags, only this one is logged as a fault. The other
            ' two below are logged as STATES.
            If mclsOld.pRoomIdentAtPreAlarmFailed <> blnValue Then
                mclsOld.pRoomIdentAtPreAlarmFailed = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label20.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
            End If

            'Room Identification: Learning State
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pRoomIdentLearningState
            ' The learning state is logged as STATES with caption Label21.
            If mclsOld.pRoomIdentLearningState <> blnValue Then
                mclsOld.pRoomIdentLearningState = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label21.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.STATES
            End If

            'Room Identification is running
            '-----------------------------------------------------------------------
            blnValue = mclsNew.pRoomIdentIsRunning
            ' This is the last flag compared. Any row it writes is the final row for this record.
            If mclsOld.pRoomIdentIsRunning <> blnValue Then
                mclsOld.pRoomIdentIsRunning = blnValue
                lCount = lCount + 1
                aGrid(lCount).strDate = strDateTime
                aGrid(lCount).intDevice = intDeviceNum
                aGrid(lCount).strSerialDev = mclsNew.pSerialDev
                aGrid(lCount).strSerialEve = mclsNew.pSerialEve
                aGrid(lCount).strText = frmStringsTMS.Label22.Text
                aGrid(lCount).strValue = ValueConvert(blnValue)
                aGrid(lCount).intEventType = frmMain.ETYPE.STATES
            End If

            If lCount > lStartPos Then
                'New event added (lCount changed)
            End If

            ' Reached only when every parse and every grid write succeeds. Any exception before
            ' this line leaves the return value at 0.
            Decoder_TMS = 1

        Catch Exc As Exception
        End Try

    End Function

End Module
