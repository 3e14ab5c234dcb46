Option Strict Off
Option Explicit On
''' <summary>
''' The module keeps one old/new pair for all devices. State therefore carries from one call to the
''' next, whatever device the record belongs to. Callers set blnNewDev or call RestartClasses when
''' the stored state should not be compared with the next record.
''' </summary>
Module modTRS
	
	'EVT-120704-TRS: TRS Event Logging file decoder and database
	'Version:		1
	'Release:		1
	'Level:			0
	
	
	' ----------------------------------------------------------
	'   Version history
	'
	'Ver.	Rel.	Lev.	Date    		Remarks
	'  1		1		0   20.06.2004 	first version
	'
	' ----------------------------------------------------------
	
	Private Const mstrSEPARATOR As String = ";"
	
	'instanciate class objects
	Private mclsOld As New clsTRS 'old system data
	''' <summary>
	''' mclsOld holds the values already reported. mclsNew is loaded from each record that passes
	''' the field checks and is compared with mclsOld field by field.
	''' </summary>
	Private mclsNew As New clsTRS 'new system data
	
	
	'JLD-120704-TRS: Reset class objects
	'--------------------------------------------------
	'   Description
	'marks both class objects for a restart
	'
	'   Revision history
	'
	'Ver.	Rel.	Lev.	Date    		Remarks
	'  1		1		0   20.06.2004 	first version
	'
	'--------------------------------------------------
	Friend Sub RestartClasses()
		' Setting both flags makes the next Decoder_TRS call that passes the field checks load old
		' and new from its own record first. The comparison then starts from that record rather
		' than from the state left by earlier records.
		mclsNew.RestartClass = True
		mclsOld.RestartClass = True
	End Sub
	
	'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
	'----------------------------------------------------------
	'Convert value boolean to string
	'   Description
	
	'   Revision history
	'
	'Ver.	Rel.	Lev.	Date    		Remarks
	'  1		1		0   22.03.2007 	first version
	'
	'----------------------------------------------------------
	
	Private Function ValueConvert(ByVal blnValue As Boolean) As String
		' The text is read from the frmStrings labels at call time, so the value column follows
		' whatever language those labels hold: Label9 for True, Label10 for False.
		If blnValue = True Then
			ValueConvert = frmStrings.Label9.Text
		Else
			ValueConvert = frmStrings.Label10.Text
		End If
	End Function
	
	
	'-----------------------------------------------------------------------------
	'Method Name:    Decoder_TRS(Byref aGrid() as frmMain.StructGrid, Byref lCount as Long, strDate as string, strTime as string,_
	'Byref astrField() as string,intDeviceNum as integer,blnNewDev as Boolean, iOffs as integer)
	'as long
	'------------------------------------------------------------------------------
	Friend Function Decoder_TRS(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, ByVal strDate As String, ByVal strTime As String, ByRef astrField() As String, ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean, ByVal iOffs As Integer) As Long
		' The array sizes match the part counts checked below: 3, 18, 25 and 20.
		Dim bye3Ver(2) As Byte 'Serial No (3)
		Dim byte18Ver(17) As Byte 'software version (18)
		Dim bye25IoM(24) As Byte ' input module status (25)
		Dim bye20OoM(19) As Byte ' Output module status (20)
		Dim bytTest As Byte
		Dim Conv() As String
		Dim intLoop As Long
		
		Dim strSerialDev As String
		Dim strSerialDet1 As String
		Dim strSerialDet2 As String
		Dim blnValue As Boolean
		
		Dim strSystemID As String 'System ID
		Dim strResetPushed As String
		Dim strPrefix As String
		Dim strPrefixDet1 As String
		Dim strPrefixDet2 As String
		
		'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
		'new variable for counter
		Dim k As Long
		
		' Relay numbers are kept as strings and passed to SetClassObjects as read.
		Dim varRelayNum(9) As String 'array of relay numbers
		
		Dim strTest As String
		
		Decoder_TRS = 0
		Dim blnDataChanged As Boolean
		blnDataChanged = False
		
		' The record must have at least 55 fields (indices 0 to 54). A shorter record returns 0
		' before any state is touched. This check sits before the Try, so a Nothing array throws
		' to the caller instead of returning 0.
		If astrField.GetUpperBound(0) < 54 Then
			Exit Function
		End If
		
		Try
			'System ID
			strSystemID = astrField(3).Replace(" ", "") 'CP-341 Graph Number System from 5 to 3 digits
			
			'Check if the fields are in a valid format
			strSerialDev = astrField(5).Replace(" ", "")
			' Spaces are removed before the check, so " 123 " passes as 123.
			If Not IsNumeric(strSerialDev) Then
				' Decoder_TRS is a Long, so assigning False stores 0. Every rejection in this
				' block returns the same 0 as a failed plausibility test or a caught exception.
				Decoder_TRS = False
				Exit Function
			End If
			
			strSerialDet1 = astrField(6).Replace(" ", "")
			If Not IsNumeric(strSerialDet1) Then
				Decoder_TRS = False
				Exit Function
			End If
			
			strSerialDet2 = astrField(7).Replace(" ", "")
			If Not IsNumeric(strSerialDet2) Then
				Decoder_TRS = False
				Exit Function
			End If
			
			
			'Get Serial Number - BYT3
			Conv = astrField(17).Split(CChar(mstrSEPARATOR))
			' Exactly three ";"-separated parts are required; for example "12;0;255" gives an
			' upper bound of 2. Each part goes through CByte, so a part such as "256", "-1" or
			' text throws, and the Catch returns 0.
			If Conv.GetUpperBound(0) = 2 Then
				For intLoop = 0 To Conv.GetUpperBound(0)
					bye3Ver(intLoop) = CByte(Conv(intLoop))
				Next 
			Else
				Decoder_TRS = False
				Exit Function
			End If
			
			'Break down Software Version byte 18 - BYT18
			Conv = astrField(18).Split(CChar(mstrSEPARATOR))
			' Eighteen parts (17 separators) are required to fill byte18Ver. The checked count and
			' the array size must change together.
			If Conv.GetUpperBound(0) = 17 Then
				For intLoop = 0 To Conv.GetUpperBound(0)
					byte18Ver(intLoop) = CByte(Conv(intLoop))
				Next 
			Else
				Decoder_TRS = False
				Exit Function
			End If
			
			'Get Relay numbers
			For intLoop = 0 To 9
				'CP-341 Graph Number System from 5 to 3 digits
				varRelayNum(intLoop) = astrField(41 + intLoop).Replace(" ", "")
				' Fields 41 to 50 hold the ten relay numbers, with spaces removed. A single
				' non-numeric field rejects the whole record.
				If Not IsNumeric(varRelayNum(intLoop)) Then
					Decoder_TRS = False
					Exit Function
				End If
			Next 
			
			
			'Break down Input manager byte 25 - BYT25
			Conv = astrField(51).Split(CChar(mstrSEPARATOR))
			' Twenty-five parts are required to fill bye25IoM.
			If Conv.GetUpperBound(0) = 24 Then
				For intLoop = 0 To Conv.GetUpperBound(0)
					bye25IoM(intLoop) = CByte(Conv(intLoop))
				Next 
			Else
				Decoder_TRS = False
				Exit Function
			End If
			'Break down Output manager byte 20 - BYT20
			Conv = astrField(52).Split(CChar(mstrSEPARATOR))
			' Twenty parts are required to fill bye20OoM.
			If Conv.GetUpperBound(0) = 19 Then
				For intLoop = 0 To Conv.GetUpperBound(0)
					bye20OoM(intLoop) = CByte(Conv(intLoop))
				Next 
			Else
				Decoder_TRS = False
				Exit Function
			End If
			
			
			'set old TRS data
			'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
			If mclsNew.RestartClass Or mclsOld.RestartClass Or blnNewDev Then
				
				'CP-341 Graph Number System from 5 to 3 digits
				mclsOld.SetClassObjects(strSerialDev, strSerialDet1, strSerialDet2, bye3Ver, _
					byte18Ver, varRelayNum, bye25IoM, bye20OoM, iOffs)
				'update new TRS
				'CP-341 Graph Number System from 5 to 3 digits
				mclsNew.SetClassObjects(strSerialDev, strSerialDet1, strSerialDet2, bye3Ver, _
					byte18Ver, varRelayNum, bye25IoM, bye20OoM, iOffs)
				'JLD-120704-TRS: Indicate that the SetClasses check has been done
				mclsNew.RestartClass = False
				' Both objects were just loaded from the same record, so this record is the
				' starting point for later comparisons. Clearing both flags makes the following
				' records for this device get compared against the stored state instead of
				' reloading it.
				mclsOld.RestartClass = False
			End If
			
			'Test plausibility of data fields
			'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
			If mclsNew.SetClassObjects(strSerialDev, strSerialDet1, strSerialDet2, bye3Ver, _
				byte18Ver, varRelayNum, bye25IoM, bye20OoM, iOffs) = True Then
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				k = lCount
				
				'Date and time
				strTest = strDate & " - " & strTime
				' The system ID is appended only when it is exactly one character after spaces are
				' removed. For example, date "01.02.2007", time "10:15:00" and field " 3 " give
				' "01.02.2007 - 10:15:00 - 3". A two-character ID adds nothing.
				If Len(strSystemID) = 1 Then
					strTest = strTest & " - " & strSystemID
				End If
				
				'JLD-120704-TRS: First update the system name if the device is new
				If blnNewDev Then
					' lCount is the index of the last filled row, and each new row goes one past
					' it. The caller's aGrid must therefore have room above lCount for every row
					' one record can add, which is up to 58: new device, device serial, detector
					' count, two detector serials, nine alarm and status flags, five each of
					' relays, temperature alarms and temperature faults, and 29 fault and airflow
					' flags. An index past the array's bound throws, and the Catch returns 0.
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					' This text comes from frmStrings, not frmStringsTRS. Both forms have a
					' Label24, and the one used for pFaultManualRelease is the frmStringsTRS
					' label. This row is written before any change row for the same record.
					aGrid(lCount).strText = frmStrings.Label24.Text & ": " & frmMain.GetDeviceName(intDeviceNum) 'New detector detected
					aGrid(lCount).strValue = ""
					aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				strPrefix = frmStringsTRS.Label1.Text & " - " 'JLD-120704-TRS: Fault in loop text
				strPrefixDet1 = frmStringsTRS.Label2.Text & " 1 - " 'JLD-120704-TRS: Detector text
				strPrefixDet2 = frmStringsTRS.Label2.Text & " 2 - " 'JLD-120704-TRS: Detector text
				'JLD-120704-TRS: Reset / cancel pushed
				strResetPushed = frmStringsTRS.Label3.Text
				
				'JLD-120704-TRS: TRS related messages
				'-----------------------------------------------------------
				'serial number
				'check if old serial number equal new serial number and if serial number > 0
				If mclsOld.pSerialDev <> mclsNew.pSerialDev Then
					' A serial that changes to zero writes no row and leaves the previous serial
					' in mclsOld. The comparison stays unequal until a nonzero serial arrives or
					' the objects are reloaded.
					If mclsNew.pSerialDev > 0 Then
						' The old value is updated before the row is written, so the same serial
						' is reported once, not on every later record.
						mclsOld.pSerialDev = mclsNew.pSerialDev
						lCount = lCount + 1
						aGrid(lCount).strDate = strTest 'Datum, Zeit
						aGrid(lCount).intDevice = intDeviceNum
						aGrid(lCount).strSerialDev = mclsNew.pSerialDev
						aGrid(lCount).strSerialEve = mclsNew.pSerialEve
						aGrid(lCount).strText = frmStringsTRS.Label5.Text & ": " & mclsNew.pSerialDev
						aGrid(lCount).strValue = ""
						aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
						blnDataChanged = True
					End If
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'Number of detectors
				bytTest = mclsNew.pNumberOfDetectors
				' Unlike the serials, a detector count change is reported for any value, including
				' zero. The number goes into the text and the value column stays empty.
				If mclsOld.pNumberOfDetectors <> bytTest Then
					mclsOld.pNumberOfDetectors = bytTest
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest 'date time
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					
					aGrid(lCount).strText = frmStringsTRS.Label4.Text & ": " & CStr(bytTest)
					aGrid(lCount).strValue = ""
					
					aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
					blnDataChanged = True
				End If 'End number of detectors changed
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'serial number detector 1
				'check if old serial number equal new serial number and if serial number > 0
				If mclsOld.pSerialDet1 <> mclsNew.pSerialDet1 Then
					If mclsNew.pSerialDet1 > 0 Then
						
						mclsOld.pSerialDet1 = mclsNew.pSerialDet1
						lCount = lCount + 1
						aGrid(lCount).strDate = strTest 'Datum, Zeit
						aGrid(lCount).intDevice = intDeviceNum
						aGrid(lCount).strSerialDev = mclsNew.pSerialDev
						aGrid(lCount).strSerialEve = mclsNew.pSerialEve
						aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label5.Text & ": " & mclsNew.pSerialDet1
						aGrid(lCount).strValue = ""
						aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
						blnDataChanged = True
					End If
				End If
				
				
				'serial number detector 2
				'check if old serial number equal new serial number and if serial number > 0
				If mclsOld.pSerialDet2 <> mclsNew.pSerialDet2 Then
					If mclsNew.pSerialDet2 > 0 Then
						
						mclsOld.pSerialDet2 = mclsNew.pSerialDet2
						lCount = lCount + 1
						aGrid(lCount).strDate = strTest 'Datum, Zeit
						aGrid(lCount).intDevice = intDeviceNum
						aGrid(lCount).strSerialDev = mclsNew.pSerialDev
						aGrid(lCount).strSerialEve = mclsNew.pSerialEve
						aGrid(lCount).strText = strPrefixDet2 & " " & frmStringsTRS.Label5.Text & ": " & mclsNew.pSerialDet2
						aGrid(lCount).strValue = ""
						aGrid(lCount).intEventType = frmMain.ETYPE.INTERN
						blnDataChanged = True
					End If
				End If
				
				' Any identity change (device serial, detector count or a detector serial) reloads
				' both objects from this record. The current record then becomes the baseline for
				' the status comparisons below.
				If blnDataChanged Then
					'a change was detected
					'update old and new TRS
					'CP-341 Graph Number System from 5 to 3 digits
					mclsOld.SetClassObjects(strSerialDev, strSerialDet1, strSerialDet2, bye3Ver, _
						byte18Ver, varRelayNum, bye25IoM, bye20OoM, iOffs)
					mclsNew.SetClassObjects(strSerialDev, strSerialDet1, strSerialDet2, bye3Ver, _
						byte18Ver, varRelayNum, bye25IoM, bye20OoM, iOffs)
				End If
				
				'test new event frames with a lot of data
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pActionAlarm1
				blnValue = mclsNew.pActionAlarm1
				' Each status flag follows the same pattern: compare with the stored old value,
				' update the old value, then write one row. A flag is therefore reported once per
				' transition in either direction. Event types used below: 1 for alarms,
				' temperature alarms, manual release and released; 2 for faults; 3 for door
				' switch, relays, airflow init, system blocked and system isolated. The identity
				' rows above use 0.
				If mclsOld.pActionAlarm1 <> blnValue Then
					
					mclsOld.pActionAlarm1 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					' Detector-specific rows put that detector's serial (pSerialDet1 or
					' pSerialDet2) into strSerialEve instead of pSerialEve.
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label6.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pActionalarm n --> EventType 1
					aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pFireAlarm1
				blnValue = mclsNew.pFireAlarm1
				If mclsOld.pFireAlarm1 <> blnValue Then
					
					mclsOld.pFireAlarm1 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label7.Text 'firealarm
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'fireAlarm n --> EventType 1
					aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pActionAlarm2
				blnValue = mclsNew.pActionAlarm2
				If mclsOld.pActionAlarm2 <> blnValue Then
					
					mclsOld.pActionAlarm2 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
					aGrid(lCount).strText = strPrefixDet2 & " " & frmStringsTRS.Label6.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pActionalarm n --> EventType 1
					aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pFireAlarm2
				blnValue = mclsNew.pFireAlarm2
				If mclsOld.pFireAlarm2 <> blnValue Then
					
					mclsOld.pFireAlarm2 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
					aGrid(lCount).strText = strPrefixDet2 & " " & frmStringsTRS.Label7.Text 'firealarm
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'fireAlarm n --> EventType 1
					aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pManualRelease
				blnValue = mclsNew.pManualRelease
				If mclsOld.pManualRelease <> blnValue Then
					
					mclsOld.pManualRelease = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label10.Text 'manual release
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pManualRelease --> EventType 1
					aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pFireAlarm
				blnValue = mclsNew.pFireAlarm
				If mclsOld.pFireAlarm <> blnValue Then
					
					mclsOld.pFireAlarm = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label7.Text 'firealarm
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pFireAlarm --> EventType 1
					aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pReleased
				blnValue = mclsNew.pReleased
				If mclsOld.pReleased <> blnValue Then
					
					mclsOld.pReleased = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label9.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pReleased --> EventType 1
					aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
					
				End If
				
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pFault
				blnValue = mclsNew.pFault
				If mclsOld.pFault <> blnValue Then
					
					mclsOld.pFault = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label8.Text 'fault
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'5.1.5	pFault --> EventType 2
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pDoorSwitch
				blnValue = mclsNew.pDoorSwitch
				If mclsOld.pDoorSwitch <> blnValue Then
					
					mclsOld.pDoorSwitch = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label11.Text 'doorswitch
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pDoorSwitch --> EventType 3
					aGrid(lCount).intEventType = frmMain.ETYPE.STATES
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pRelayn
				For intLoop = 0 To 4
					' Relays are compared by index 0 to 4. The text appends intLoop + 1, so index
					' 0 shows as 1 and index 4 as 5.
					blnValue = mclsNew.pRelay(intLoop)
					If mclsOld.pRelay(intLoop) <> blnValue Then
						
						mclsOld.pRelay(intLoop) = blnValue
						
						lCount = lCount + 1
						aGrid(lCount).strDate = strTest
						aGrid(lCount).intDevice = intDeviceNum
						aGrid(lCount).strSerialDev = mclsNew.pSerialDev
						aGrid(lCount).strSerialEve = mclsNew.pSerialEve
						aGrid(lCount).strText = frmStringsTRS.Label12.Text & " " & CStr(intLoop + 1)
						aGrid(lCount).strValue = ValueConvert(blnValue)
						'Pxx --> EventType 3
						aGrid(lCount).intEventType = frmMain.ETYPE.STATES
					End If
				Next 
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pTemperatureAlarmn
				For intLoop = 0 To 4
					' Five temperature alarm zones, numbered 1 to 5 in the text as for the relays.
					blnValue = mclsNew.pTemperatureAlarm(intLoop)
					If mclsOld.pTemperatureAlarm(intLoop) <> blnValue Then
						
						mclsOld.pTemperatureAlarm(intLoop) = blnValue
						
						lCount = lCount + 1
						aGrid(lCount).strDate = strTest
						aGrid(lCount).intDevice = intDeviceNum
						aGrid(lCount).strSerialDev = mclsNew.pSerialDev
						aGrid(lCount).strSerialEve = mclsNew.pSerialEve
						aGrid(lCount).strText = frmStringsTRS.Label13.Text & " " & CStr(intLoop + 1)
						aGrid(lCount).strValue = ValueConvert(blnValue)
						'pAlarmn --> Grid EventType 1
						aGrid(lCount).intEventType = frmMain.ETYPE.ALARMS
					End If
				Next 
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pTemperatureFaultn #15991 TRS event view - Erroneous temperature zone fault event shown in TRS event view
				For intLoop = 0 To 4
					' Five temperature fault zones, numbered 1 to 5 in the text; they use event
					' type 2, while the temperature alarms above use 1.
					blnValue = mclsNew.pTemperatureFault(intLoop)
					If mclsOld.pTemperatureFault(intLoop) <> blnValue Then
						
						mclsOld.pTemperatureFault(intLoop) = blnValue
						
						lCount = lCount + 1
						aGrid(lCount).strDate = strTest
						aGrid(lCount).intDevice = intDeviceNum
						aGrid(lCount).strSerialDev = mclsNew.pSerialDev
						aGrid(lCount).strSerialEve = mclsNew.pSerialEve
						aGrid(lCount).strText = frmStringsTRS.Label14.Text & " " & CStr(intLoop + 1)
						aGrid(lCount).strValue = ValueConvert(blnValue)
						'pFaultn --> Grid EventType 2
						aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					End If
				Next 
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pAirflowInit
				blnValue = mclsNew.pAirflowInit
				If mclsOld.pAirflowInit <> blnValue Then
					
					mclsOld.pAirflowInit = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label15.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'5.1.17	pAirflowInit --> EventType 3 Pre-Alarm
					aGrid(lCount).intEventType = frmMain.ETYPE.STATES
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pSystemBlocked
				blnValue = mclsNew.pSystemBlocked
				If mclsOld.pSystemBlocked <> blnValue Then
					
					mclsOld.pSystemBlocked = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label16.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pSystemblocked  --> EventType 3 Pre-alarm
					aGrid(lCount).intEventType = frmMain.ETYPE.STATES
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pSystemIsolated
				blnValue = mclsNew.pSystemIsolated
				If mclsOld.pSystemIsolated <> blnValue Then
					
					mclsOld.pSystemIsolated = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label17.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pSystemIsolated  --> EventType 3 Pre-alarm
					aGrid(lCount).intEventType = frmMain.ETYPE.STATES
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pInputVoltageTooLow
				blnValue = mclsNew.pInputVoltageTooLow
				If mclsOld.pInputVoltageTooLow <> blnValue Then
					
					mclsOld.pInputVoltageTooLow = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label18.Text 'voltage low
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pinputVoltageTooLow --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pFaultProgramAndMemory
				blnValue = mclsNew.pFaultProgramAndMemory
				If mclsOld.pFaultProgramAndMemory <> blnValue Then
					
					mclsOld.pFaultProgramAndMemory = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label19.Text 'memory error
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pFaultProgramAndMemory --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pFanFault
				blnValue = mclsNew.pFanFault
				If mclsOld.pFanFault <> blnValue Then
					
					mclsOld.pFanFault = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label20.Text 'Fan fault
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pFanFault --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pFaultNTC
				blnValue = mclsNew.pFaultNTC
				If mclsOld.pFaultNTC <> blnValue Then
					
					mclsOld.pFaultNTC = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label21.Text 'NTC probe fault
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pFaultNTC --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pBatteryFault
				blnValue = mclsNew.pBatteryFault
				If mclsOld.pBatteryFault <> blnValue Then
					
					mclsOld.pBatteryFault = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label22.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pBatteryFault --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pMainsFault
				blnValue = mclsNew.pMainsFault
				If mclsOld.pMainsFault <> blnValue Then
					
					mclsOld.pMainsFault = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label23.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pMainsFault --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pFaultManualRelease
				blnValue = mclsNew.pFaultManualRelease
				If mclsOld.pFaultManualRelease <> blnValue Then
					
					mclsOld.pFaultManualRelease = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label24.Text 'manual release fault
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pFaultManualRelease --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pTooManyExtModules
				blnValue = mclsNew.pTooManyExtModules
				If mclsOld.pTooManyExtModules <> blnValue Then
					
					mclsOld.pTooManyExtModules = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label25.Text 'extra modules
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pTooManyExtModules --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pFaultInExtModule
				blnValue = mclsNew.pFaultInExtModule
				If mclsOld.pFaultInExtModule <> blnValue Then
					
					mclsOld.pFaultInExtModule = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label26.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pFaultInExtModule --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pPressureLoss
				blnValue = mclsNew.pPressureLoss
				If mclsOld.pPressureLoss <> blnValue Then
					
					mclsOld.pPressureLoss = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label27.Text 'pressure loss
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pPressureLoss --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pComsFaultExtModules
				blnValue = mclsNew.pComsFaultExtModules
				If mclsOld.pComsFaultExtModules <> blnValue Then
					
					mclsOld.pComsFaultExtModules = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label28.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pComsFaultExtModules --> Grid EventType 2
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pComsFaultNetwork
				blnValue = mclsNew.pComsFaultNetwork
				If mclsOld.pComsFaultNetwork <> blnValue Then
					
					mclsOld.pComsFaultNetwork = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label29.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pComsFaultNetwork --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pComsFaultDetector1
				blnValue = mclsNew.pComsFaultDetector1
				If mclsOld.pComsFaultDetector1 <> blnValue Then
					
					mclsOld.pComsFaultDetector1 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label30.Text & " 1"
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pComsFaultDetector1 --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pComsFaultDetector2
				blnValue = mclsNew.pComsFaultDetector2
				If mclsOld.pComsFaultDetector2 <> blnValue Then
					
					mclsOld.pComsFaultDetector2 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label30.Text & " 2"
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pComsFaultDetector2 --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pDetectorFault1
				blnValue = mclsNew.pDetectorFault1
				If mclsOld.pDetectorFault1 <> blnValue Then
					
					mclsOld.pDetectorFault1 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label31.Text 'detector fault
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pDetectorFault1 --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pDetectorFault2
				blnValue = mclsNew.pDetectorFault2
				If mclsOld.pDetectorFault2 <> blnValue Then
					
					mclsOld.pDetectorFault2 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
					aGrid(lCount).strText = strPrefixDet2 & " " & frmStringsTRS.Label31.Text 'detector fault
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pDetectorFault2 --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pDetectorDusty1
				blnValue = mclsNew.pDetectorDusty1
				If mclsOld.pDetectorDusty1 <> blnValue Then
					
					mclsOld.pDetectorDusty1 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label32.Text 'detector Dusty
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pDetectorDusty1 --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pDetectorDusty2
				blnValue = mclsNew.pDetectorDusty2
				If mclsOld.pDetectorDusty2 <> blnValue Then
					
					mclsOld.pDetectorDusty2 = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet2
					aGrid(lCount).strText = strPrefixDet2 & " " & frmStringsTRS.Label32.Text 'detector Dusty
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pDetectorDusty2 --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pAirflowFault
				'PR#16199 - TRS Events are not shown correctly in TRS Event View
				blnValue = mclsNew.pAirflowFault
				' The airflow rows from here on carry detector 1's prefix and serial.
				If mclsOld.pAirflowFault <> blnValue Then
					
					mclsOld.pAirflowFault = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label33.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pAirflowFault --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pAirflowTooSmall
				'PR#16199 - TRS Events are not shown correctly in TRS Event View
				blnValue = mclsNew.pAirflowTooSmall
				If mclsOld.pAirflowTooSmall <> blnValue Then
					
					mclsOld.pAirflowTooSmall = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label34.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pAirflowTooSmall --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pAirflowTooLarge
				'PR#16199 - TRS Events are not shown correctly in TRS Event View
				blnValue = mclsNew.pAirflowTooLarge
				If mclsOld.pAirflowTooLarge <> blnValue Then
					
					mclsOld.pAirflowTooLarge = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label35.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pAirflowTooLarge --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pAirflowTooSmallDyn
				'PR#16199 - TRS Events are not shown correctly in TRS Event View
				blnValue = mclsNew.pAirflowTooSmallDyn
				If mclsOld.pAirflowTooSmallDyn <> blnValue Then
					
					mclsOld.pAirflowTooSmallDyn = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label36.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pAirflowTooSmallDyn --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pAirflowTooLargeDyn
				'PR#16199 - TRS Events are not shown correctly in TRS Event View
				blnValue = mclsNew.pAirflowTooLargeDyn
				If mclsOld.pAirflowTooLargeDyn <> blnValue Then
					
					mclsOld.pAirflowTooLargeDyn = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label37.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pAirflowTooLargeDyn --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pAirflowInitAborted
				blnValue = mclsNew.pAirflowInitAborted
				If mclsOld.pAirflowInitAborted <> blnValue Then
					
					mclsOld.pAirflowInitAborted = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialDet1
					aGrid(lCount).strText = strPrefixDet1 & " " & frmStringsTRS.Label38.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pAirflowInitAborted --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pLocalizationError
				blnValue = mclsNew.pLocalizationError
				If mclsOld.pLocalizationError <> blnValue Then
					
					mclsOld.pLocalizationError = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label39.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pLocalizationError --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				'pInternalModuleMissing
				blnValue = mclsNew.pInternalModuleMissing
				If mclsOld.pInternalModuleMissing <> blnValue Then
					
					mclsOld.pInternalModuleMissing = blnValue
					
					lCount = lCount + 1
					aGrid(lCount).strDate = strTest
					aGrid(lCount).intDevice = intDeviceNum
					aGrid(lCount).strSerialDev = mclsNew.pSerialDev
					aGrid(lCount).strSerialEve = mclsNew.pSerialEve
					aGrid(lCount).strText = frmStringsTRS.Label40.Text
					aGrid(lCount).strValue = ValueConvert(blnValue)
					'pInternalModuleMissing --> EventType 2 Fault
					aGrid(lCount).intEventType = frmMain.ETYPE.FAULTS
					
				End If
				
				
				'SDR-68000-BN680 PREPARE SCREEN CLASS FOR REVISED TRS
				If lCount > k Then
					'at least one event detected
				End If
				
				' Exit Function keeps the 0 assignment below from overwriting this value. A return
				' of 1 means the plausibility test passed, whether or not any row was added.
				Decoder_TRS = 1
				Exit Function
			End If 'End test plausibility of new system settings
			
			' Reached only when mclsNew.SetClassObjects returns something other than True; no rows
			' are written for this record then.
			Decoder_TRS = 0
			
		Catch ex As Exception
			' Any exception in the Try, such as a CByte overflow or an aGrid index past its bound,
			' returns 0.
			Decoder_TRS = 0
		End Try
		
	End Function
	
End Module
