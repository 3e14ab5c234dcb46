''' <summary>
''' Turns one record, already split into text fields, into rows of an event grid, adding a row only
''' when a value differs from the last record seen. Decoder_TP4 checks and converts fixed field
''' positions, then loads them into two module-level clsTP4 instances. mclsNew takes each incoming
''' record, and mclsOld keeps the last reported states. Each property that differs is copied into
''' mclsOld and appended as a row to aGrid, advancing lCount. Both instances are shared by every
''' call and every device number. RestartClasses, or a call with blnNewDev set, makes the next
''' record reload both instances before any comparison.
''' </summary>
Module modTP4
    'Separator Char for splitting the fields
    Private Const mstrSEPARATOR As String = ";"
    ''' <summary>
    ''' Holds the last reported state of each flag. Each difference found against mclsNew is written
    ''' back here, so the same change produces a row only once.
    ''' </summary>
    Private mclsOld As New clsTP4
    Private mclsNew As New clsTP4

    ''' <summary>
    ''' Only raises the flags. The reload happens inside the next Decoder_TP4 call, which clears
    ''' both flags again, so the reload happens once per RestartClasses call.
    ''' </summary>
    Friend Sub RestartClasses()
        mclsNew.RestartClass = True
        mclsOld.RestartClass = True
    End Sub

    ''' <summary>
    ''' Maps a flag to the caption of frmStrings.Label9 when True and Label10 when False. This text
    ''' fills strValue of every flag row, so changing those captions changes every such row.
    ''' </summary>
    Private Function ValueConvert(ByVal blnValue As Boolean) As String
        If blnValue Then
            Return frmStrings.Label9.Text
        Else
            Return frmStrings.Label10.Text
        End If
    End Function

    ''' <summary>
    ''' Returns 1 when the record passes all checks and mclsNew.SetClassObjects accepts it, and 0
    ''' otherwise. aGrid and lCount are ByRef. Rows are written at lCount+1 onward, and lCount ends
    ''' as the index of the last filled row. One call can add up to 34 rows: 1 device header, 3
    ''' count or serial rows and 30 flag rows. So aGrid needs indices up to lCount+34 before the
    ''' call.
    ''' </summary>
    Friend Function Decoder_TP4(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, ByVal strDate As String, ByVal strTime As String, _
                                    ByRef astrField() As String, ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean) As Long
        ' Two-element byte arrays (indices 0 and 1), filled from the two parts of a split field.
        Dim abytControllerVersion(1) As Byte
        Dim abytCommunicationVersion(1) As Byte
        Dim abytSerialDev(1) As Byte
        Dim abytDet1(1) As Byte
        Dim abytDet2(1) As Byte
        Dim astrValue() As String
        Dim lTemp As Long
        ' Set when the detector count or either detector serial changed, which triggers a reload
        ' of both instances before the flag comparisons.
        Dim blnSpecificEvent As Boolean = False

        ' The highest field read is index 39, so the array needs at least 40 elements. A shorter
        ' record is rejected before anything is parsed or changed.
        If astrField.GetUpperBound(0) < 39 Then Return 0

        Try

            ' Spaces are removed so that a single-character position survives. It is appended to
            ' the timestamp only when exactly one character is left.
            Dim strPos As String = astrField(3).Replace(" ", "")

            ' For example, "3;12" splits into {"3","12"} and fills both bytes. "3;12;1" has upper
            ' bound 2 and is rejected. A part that is not a number from 0 to 255 makes CByte
            ' throw, and the Catch returns 0.
            astrValue = astrField(4).Split(CChar(mstrSEPARATOR))
            If astrValue.GetUpperBound(0) = 1 Then
                For i As Long = 0 To astrValue.GetUpperBound(0)
                    abytControllerVersion(CInt(i)) = CByte(astrValue(CInt(i)))
                Next
            Else
                Return 0
            End If

            ' CByte throws on text that is not a number from 0 to 255, so a bad field 6 or 10 ends
            ' in the Catch with a result of 0.
            Dim bytProtocolID As Byte = CByte(astrField(6))
            Dim bytProductCategoryID As Byte = CByte(astrField(10))

            astrValue = astrField(11).Split(CChar(mstrSEPARATOR))
            If astrValue.GetUpperBound(0) = 1 Then
                For i As Long = 0 To astrValue.GetUpperBound(0)
                    abytCommunicationVersion(CInt(i)) = CByte(astrValue(CInt(i)))
                Next
            Else
                Return 0
            End If

            ' Only checked with IsNumeric after removing spaces. It stays a string and is passed
            ' to SetClassObjects as it is.
            Dim strNumberOfDetectors As String = astrField(14).Replace(" ", "")

            If Not IsNumeric(strNumberOfDetectors) Then
                Return 0
            End If

            ' Fields 16 and 26 go through the same two-part byte check as field 4. Each one
            ' rejects the whole record when it does not split into exactly two parts.
            astrValue = astrField(16).Split(CChar(mstrSEPARATOR))
            If astrValue.GetUpperBound(0) = 1 Then
                For i As Long = 0 To astrValue.GetUpperBound(0)
                    abytDet1(CInt(i)) = CByte(astrValue(CInt(i)))
                Next
            Else
                Return 0
            End If

            astrValue = astrField(26).Split(CChar(mstrSEPARATOR))
            If astrValue.GetUpperBound(0) = 1 Then
                For i As Long = 0 To astrValue.GetUpperBound(0)
                    abytDet2(CInt(i)) = CByte(astrValue(CInt(i)))
                Next
            Else
                Return 0
            End If

            ' Like the detector count, this is only checked with IsNumeric and is passed on as a
            ' string.
            Dim strSerialNumber As String = astrField(27).Replace(" ", "")

            If Not IsNumeric(strSerialNumber) Then
                Return 0
            End If

            ' Field 39 is the last one read, which is why the length check above requires index 39
            ' to exist.
            astrValue = astrField(39).Split(CChar(mstrSEPARATOR))
            If astrValue.GetUpperBound(0) = 1 Then
                For i As Long = 0 To astrValue.GetUpperBound(0)
                    abytSerialDev(CInt(i)) = CByte(astrValue(CInt(i)))
                Next
            Else
                Return 0
            End If

            ' After RestartClasses or for a new device, both instances are loaded with the same
            ' record, so old and new start from identical data. The flags are cleared so the
            ' reload happens once. The call at the next If still runs on mclsNew afterwards.
            If mclsNew.RestartClass Or mclsOld.RestartClass Or blnNewDev Then
                mclsOld.SetClassObjects(abytControllerVersion, bytProtocolID, bytProductCategoryID, abytCommunicationVersion, strNumberOfDetectors _
                , abytDet1, abytDet2, strSerialNumber, abytSerialDev)

                mclsNew.SetClassObjects(abytControllerVersion, bytProtocolID, bytProductCategoryID, abytCommunicationVersion, strNumberOfDetectors _
                , abytDet1, abytDet2, strSerialNumber, abytSerialDev)

                mclsNew.RestartClass = False
                mclsOld.RestartClass = False

            End If


            ' The Boolean result of loading mclsNew gates all row output. When it is False,
            ' nothing is appended, mclsOld is left alone and the call returns 0.
            If mclsNew.SetClassObjects(abytControllerVersion, bytProtocolID, bytProductCategoryID, abytCommunicationVersion, strNumberOfDetectors _
                                       , abytDet1, abytDet2, strSerialNumber, abytSerialDev) Then


                lTemp = lCount

                ' With strDate "D", strTime "T" and strPos "A", this gives "D - T - A". When
                ' strPos is empty or longer than one character, it stays "D - T". Every row from
                ' this call shares this timestamp.
                Dim strDateTime As String = strDate & " - " & strTime
                If strPos.Length = 1 Then strDateTime &= " - " & strPos

                ' A new device gets a header row first, so its state rows follow it in the grid.
                ' lCount is always raised before writing, so it points at the newest row.
                If blnNewDev = True Then
                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (frmStrings.Label24.Text & ": " & frmMain.GetDeviceName(intDeviceNum))
                    aGrid(CInt(lCount)).strValue = ""
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN
                End If


                ' Each prefix already ends in " - ". The rows below add another space, so a
                ' detector row reads as the Label2 caption, " - ", a space, then the flag caption.
                Dim strCTRL1 As String = frmStringsTTS.Label1.Text & " - "
                Dim strDET1 As String = frmStringsTTS.Label2.Text & " - "
                Dim strDET2 As String = frmStringsTTS.Label3.Text & " - "

                ' Receives the detector count as a Byte for both the comparison and the row text.
                Dim intTempByte As Byte

                '!!! Start with Control and Detector states !!!
                intTempByte = mclsNew.pNumberOfDetectors

                ' A change in detector count adds an INTERN row showing the new count. mclsOld
                ' takes the value so the same count is not reported again.
                If mclsOld.pNumberOfDetectors <> intTempByte Then
                    mclsOld.pNumberOfDetectors = intTempByte

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (frmStringsTTS.Label28.Text & ": " & intTempByte)
                    aGrid(CInt(lCount)).strValue = ""
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN


                    blnSpecificEvent = True
                End If

                ' Only a nonzero new serial counts as a change. If the serial drops to 0, mclsOld
                ' keeps the earlier serial and no row is added. The same serial coming back later
                ' adds no row either.
                If mclsOld.pSerialDet1 <> mclsNew.pSerialDet1 AndAlso mclsNew.pSerialDet1 > 0 Then
                    mclsOld.pSerialDet1 = mclsNew.pSerialDet1

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label18.Text & ": " & mclsNew.pSerialDet1)
                    aGrid(CInt(lCount)).strValue = ""
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN


                    blnSpecificEvent = True
                End If

                ' Same rule as for detector 1, applied to the second detector serial.
                If mclsOld.pSerialDet2 <> mclsNew.pSerialDet2 AndAlso mclsNew.pSerialDet2 > 0 Then
                    mclsOld.pSerialDet2 = mclsNew.pSerialDet2

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label18.Text & ": " & mclsNew.pSerialDet2)
                    aGrid(CInt(lCount)).strValue = ""
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.INTERN


                    blnSpecificEvent = True
                End If

                ' After any count or serial change, both instances are reloaded with this record.
                ' This happens before the flag comparisons below, so those comparisons run against
                ' the reloaded mclsOld.
                If blnSpecificEvent Then
                    mclsOld.SetClassObjects(abytControllerVersion, bytProtocolID, bytProductCategoryID, abytCommunicationVersion, strNumberOfDetectors _
                                        , abytDet1, abytDet2, strSerialNumber, abytSerialDev)

                    mclsNew.SetClassObjects(abytControllerVersion, bytProtocolID, bytProductCategoryID, abytCommunicationVersion, strNumberOfDetectors _
                                            , abytDet1, abytDet2, strSerialNumber, abytSerialDev)
                End If

                Dim blnTemp As Boolean

                ' Each flag block follows the same pattern: compare new with old, copy the new
                ' value into mclsOld, then append one row with strValue from ValueConvert. Each
                ' flag can add at most one row per call, and rows appear in the order of these
                ' blocks.
                blnTemp = mclsNew.pInfoAlarmRelay1
                If mclsOld.pInfoAlarmRelay1 <> blnTemp Then
                    mclsOld.pInfoAlarmRelay1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    ' Detector-1 flags carry the detector-1 serial in strSerialEve instead of
                    ' pSerialEve. This lets a row be traced to the detector it came from.
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label4.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                blnTemp = mclsNew.pActionAlarmRelay1
                If mclsOld.pActionAlarmRelay1 <> blnTemp Then
                    mclsOld.pActionAlarmRelay1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label5.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                ' The info, action and fire relay flags of both detectors are the only ones logged
                ' with event type ALARMS.
                blnTemp = mclsNew.pFireAlarmRelay1
                If mclsOld.pFireAlarmRelay1 <> blnTemp Then
                    mclsOld.pFireAlarmRelay1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label6.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                ' The fault relay uses the same detector prefix but is typed FAULTS, unlike the
                ' three relay flags above it.
                blnTemp = mclsNew.pFaultRelay1
                If mclsOld.pFaultRelay1 <> blnTemp Then
                    mclsOld.pFaultRelay1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label7.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                ' The detector-2 blocks mirror the detector-1 blocks with the same captions, but
                ' use the strDET2 prefix and the pSerialDet2 serial.
                blnTemp = mclsNew.pInfoAlarmRelay2
                If mclsOld.pInfoAlarmRelay2 <> blnTemp Then
                    mclsOld.pInfoAlarmRelay2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label4.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                blnTemp = mclsNew.pActionAlarmRelay2
                If mclsOld.pActionAlarmRelay2 <> blnTemp Then
                    mclsOld.pActionAlarmRelay2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label5.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                blnTemp = mclsNew.pFireAlarmRelay2
                If mclsOld.pFireAlarmRelay2 <> blnTemp Then
                    mclsOld.pFireAlarmRelay2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label6.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.ALARMS

                End If

                blnTemp = mclsNew.pFaultRelay2
                If mclsOld.pFaultRelay2 <> blnTemp Then
                    mclsOld.pFaultRelay2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label7.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                ' The four airflow flags come after both detectors' relay flags, in the order
                ' small 1, large 1, small 2, large 2. All four are typed FAULTS.
                blnTemp = mclsNew.pAirflowTooSmall1
                If mclsOld.pAirflowTooSmall1 <> blnTemp Then
                    mclsOld.pAirflowTooSmall1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label8.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pAirflowTooLarge1
                If mclsOld.pAirflowTooLarge1 <> blnTemp Then
                    mclsOld.pAirflowTooLarge1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label9.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pAirflowTooSmall2
                If mclsOld.pAirflowTooSmall2 <> blnTemp Then
                    mclsOld.pAirflowTooSmall2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label8.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pAirflowTooLarge2
                If mclsOld.pAirflowTooLarge2 <> blnTemp Then
                    mclsOld.pAirflowTooLarge2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label9.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                ' Both detector communication flags reuse the Label10 caption and differ only by
                ' prefix and serial, as does the controller one below.
                blnTemp = mclsNew.pCommunicationErrorDet1
                If mclsOld.pCommunicationErrorDet1 <> blnTemp Then
                    mclsOld.pCommunicationErrorDet1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label10.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pCommunicationErrorDet2
                If mclsOld.pCommunicationErrorDet2 <> blnTemp Then
                    mclsOld.pCommunicationErrorDet2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label10.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                ' Controller-level flags use the strCTRL1 prefix and keep pSerialEve, because they
                ' belong to no detector.
                blnTemp = mclsNew.pCommunicationError
                If mclsOld.pCommunicationError <> blnTemp Then
                    mclsOld.pCommunicationError = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (strCTRL1 & " " & frmStringsTTS.Label10.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pCollectiveFault
                If mclsOld.pCollectiveFault <> blnTemp Then
                    mclsOld.pCollectiveFault = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (strCTRL1 & " " & frmStringsTTS.Label11.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                ' The cut-off present and switched-off flags are typed STATES and build their text
                ' from Label21 instead of a controller or detector prefix.
                blnTemp = mclsNew.pCutOffPresent
                If mclsOld.pCutOffPresent <> blnTemp Then
                    mclsOld.pCutOffPresent = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (frmStringsTTS.Label21.Text & " " & frmStringsTTS.Label19.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                blnTemp = mclsNew.pCutOffSwitchedOff
                If mclsOld.pCutOffSwitchedOff <> blnTemp Then
                    mclsOld.pCutOffSwitchedOff = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (frmStringsTTS.Label21.Text & " - " & frmStringsTTS.Label20.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES
                End If

                ' Unlike the two cut-off flags before it, the cut-off fault is logged as a
                ' controller fault with the strCTRL1 prefix.
                blnTemp = mclsNew.pCutOffFault
                If mclsOld.pCutOffFault <> blnTemp Then
                    mclsOld.pCutOffFault = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (strCTRL1 & " " & frmStringsTTS.Label12.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                ' The five per-detector faults from here to the limit flag are reported in full
                ' for detector 1 before detector 2's five.
                blnTemp = mclsNew.pDetectorDefective1
                If mclsOld.pDetectorDefective1 <> blnTemp Then
                    mclsOld.pDetectorDefective1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label13.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pProgramFault1
                If mclsOld.pProgramFault1 <> blnTemp Then
                    mclsOld.pProgramFault1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label14.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If


                blnTemp = mclsNew.pDetectorDusty1
                If mclsOld.pDetectorDusty1 <> blnTemp Then
                    mclsOld.pDetectorDusty1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label15.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pPressurePoti1
                If mclsOld.pPressurePoti1 <> blnTemp Then
                    mclsOld.pPressurePoti1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label16.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pAirflowLimit1
                If mclsOld.pAirflowLimit1 <> blnTemp Then
                    mclsOld.pAirflowLimit1 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet1
                    aGrid(CInt(lCount)).strText = (strDET1 & " " & frmStringsTTS.Label17.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                ' Detector 2's five faults reuse captions Label13 to Label17, so the two
                ' detectors' rows differ only by prefix and serial.
                blnTemp = mclsNew.pDetectorDefective2
                If mclsOld.pDetectorDefective2 <> blnTemp Then
                    mclsOld.pDetectorDefective2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label13.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pProgramFault2
                If mclsOld.pProgramFault2 <> blnTemp Then
                    mclsOld.pProgramFault2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label14.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If


                blnTemp = mclsNew.pDetectorDusty2
                If mclsOld.pDetectorDusty2 <> blnTemp Then
                    mclsOld.pDetectorDusty2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label15.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pPressurePoti2
                If mclsOld.pPressurePoti2 <> blnTemp Then
                    mclsOld.pPressurePoti2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label16.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                blnTemp = mclsNew.pAirflowLimit2
                If mclsOld.pAirflowLimit2 <> blnTemp Then
                    mclsOld.pAirflowLimit2 = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialDet2
                    aGrid(CInt(lCount)).strText = (strDET2 & " " & frmStringsTTS.Label17.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.FAULTS

                End If

                ' The last flag compared has no prefix and no detector serial, and is typed
                ' STATES.
                blnTemp = mclsNew.pAltSensitivity
                If mclsOld.pAltSensitivity <> blnTemp Then
                    mclsOld.pAltSensitivity = blnTemp

                    lCount += 1
                    aGrid(CInt(lCount)).strDate = strDateTime
                    aGrid(CInt(lCount)).intDevice = intDeviceNum
                    aGrid(CInt(lCount)).strSerialDev = mclsNew.pSerialDev
                    aGrid(CInt(lCount)).strSerialEve = mclsNew.pSerialEve
                    aGrid(CInt(lCount)).strText = (frmStringsTTS.Label23.Text)
                    aGrid(CInt(lCount)).strValue = ValueConvert(blnTemp)
                    aGrid(CInt(lCount)).intEventType = frmMain.ETYPE.STATES

                End If


                If lCount > lTemp Then

                End If


                ' Any record that got this far returns 1, whether or not it produced rows.
                Return 1

            Else 'Eigentlich nur bei der Kontrolle beim Einlesen notwendig !!!
                Return 0
            End If

        Catch ex As Exception

            ' Any conversion or index failure returns 0. Because aGrid, lCount and mclsOld are
            ' changed in place, rows and state written before the failure stay.
            Return 0
        End Try


    End Function

    ''' <summary>
    ''' Clears all twelve flags that belong to detector 1 or detector 2 in mclsOld. Any other number
    ''' changes nothing. After a clear, the next Decoder_TP4 call adds a row for each of those flags
    ''' that is True in mclsNew, since False then differs from True.
    ''' </summary>
    Private Sub ResetOldDetectorObjects(ByVal intDetectorNumber As Integer)
        With mclsOld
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

End Module
