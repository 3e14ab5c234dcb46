''' <summary>
''' Holds the decoded status of the current TSS as separate flags, plus the raw text received on the
''' DEV and EVE serial ports. The private fields change only through their property setters.
''' </summary>
Public Class clsTSS

    'Constant for masking single bit
    Const MASK_BIT As Byte = 1
    'Cyclically updated status data from serial port DEV (9600 baud) for current TSS
    Private mstrSerialDev As String = ""
    'Events from serial port EVE (115200 baud) for current TSS
    Private mstrSerialEve As String = ""
    'Status object: Cyclically updated status data    
    'Byte 0 to 1
    'Byte 2
    Private mblnPipe1Open As Boolean
    Private mblnPipe2Open As Boolean
    'Byte 3
    Private mblnPipe1Close As Boolean
    Private mblnPipe2Close As Boolean
    Private mblnSensor1Damage As Boolean
    Private mblnSensor2Damage As Boolean
    Private mblnTempSensorDamage As Boolean
    Private mblnPressureSensorDamage As Boolean
    'Byte 4
    Private mblnNoInitialValue As Boolean
    Private mblnErrorInitialValueSaving As Boolean
    Private mblnDriftWarning As Boolean
    Private mblnDriftFailure As Boolean
    Private mblnFaultDetector1 As Boolean
    Private mblnFaultDetector2 As Boolean
    Private mblnWrongDetectorType1 As Boolean
    Private mblnWrongDetectorType2 As Boolean
    'Byte 5
    Private mblnSmokeSignalInvalid1 As Boolean
    Private mblnSmokeSignalInvalid2 As Boolean
    Private mblnSensitivityChanged As Boolean
    Private mblnDirectMode As Boolean
    Private mblnPowerSupplyFailure As Boolean
    Private mblnPowerOnReset As Boolean
    Private mblnWatchDogActivated As Boolean
    Private mblnResetDetected As Boolean
    'Byte 6    'see alarm relays

    Private mblnFireAlarmRelay As Boolean
    Private mblnActionAlarmRelay As Boolean
    Private mblnInfoAlarmRelay As Boolean
    Private mblnFaultRelay1 As Boolean
    Private mblnFaultRelay2 As Boolean
    Private mblnRestartClass As Boolean

#Region "TSS properties"
    ''' <summary>
    ''' Raw DEV text is stored as given. Nothing in this class parses it into the flags below; those
    ''' come only from SetClassObjects.
    ''' </summary>
    Friend Property pSerialDev() As String
        Get
            Return mstrSerialDev
        End Get
        Set(ByVal value As String)
            mstrSerialDev = value
        End Set
    End Property
    Friend Property pSerialEve() As String
        Get
            Return mstrSerialEve
        End Get
        Set(ByVal value As String)
            mstrSerialEve = value
        End Set
    End Property
    'Status object: Cyclically updated status data
    'Byte 0 to 1
    'Byte 2
    Friend Property pPipe1Open() As Boolean
        Get
            Return mblnPipe1Open
        End Get
        Set(ByVal value As Boolean)
            mblnPipe1Open = value
        End Set
    End Property
    Friend Property pPipe2Open() As Boolean
        Get
            Return mblnPipe2Open
        End Get
        Set(ByVal value As Boolean)
            mblnPipe2Open = value
        End Set
    End Property
    'Byte 3
    Friend Property pPipe1Close() As Boolean
        Get
            Return mblnPipe1Close
        End Get
        Set(ByVal value As Boolean)
            mblnPipe1Close = value
        End Set
    End Property
    Friend Property pPipe2Close() As Boolean
        Get
            Return mblnPipe2Close
        End Get
        Set(ByVal value As Boolean)
            mblnPipe2Close = value
        End Set
    End Property
    Friend Property pSensor1Damage() As Boolean
        Get
            Return mblnSensor1Damage
        End Get
        Set(ByVal value As Boolean)
            mblnSensor1Damage = value
        End Set
    End Property
    Friend Property pSensor2Damage() As Boolean
        Get
            Return mblnSensor2Damage
        End Get
        Set(ByVal value As Boolean)
            mblnSensor2Damage = value
        End Set
    End Property
    Friend Property pTempSensorDamage() As Boolean
        Get
            Return mblnTempSensorDamage
        End Get
        Set(ByVal value As Boolean)
            mblnTempSensorDamage = value
        End Set
    End Property
    Friend Property pPressureSensorDamage() As Boolean
        Get
            Return mblnPressureSensorDamage
        End Get
        Set(ByVal value As Boolean)
            mblnPressureSensorDamage = value
        End Set
    End Property
    'Byte 4
    Friend Property pNoInitialValue() As Boolean
        Get
            Return mblnNoInitialValue
        End Get
        Set(ByVal value As Boolean)
            mblnNoInitialValue = value
        End Set
    End Property
    Friend Property pErrorInitialValueSaving() As Boolean
        Get
            Return mblnErrorInitialValueSaving
        End Get
        Set(ByVal value As Boolean)
            mblnErrorInitialValueSaving = value
        End Set
    End Property
    Friend Property pDriftWarning() As Boolean
        Get
            Return mblnDriftWarning
        End Get
        Set(ByVal value As Boolean)
            mblnDriftWarning = value
        End Set
    End Property
    Friend Property pDriftFailure() As Boolean
        Get
            Return mblnDriftFailure
        End Get
        Set(ByVal value As Boolean)
            mblnDriftFailure = value
        End Set
    End Property
    Friend Property pFaultDetector1() As Boolean
        Get
            Return mblnFaultDetector1
        End Get
        Set(ByVal value As Boolean)
            mblnFaultDetector1 = value
        End Set
    End Property
    Friend Property pFaultDetector2() As Boolean
        Get
            Return mblnFaultDetector2
        End Get
        Set(ByVal value As Boolean)
            mblnFaultDetector2 = value
        End Set
    End Property
    Friend Property pWrongDetectorType1() As Boolean
        Get
            Return mblnWrongDetectorType1
        End Get
        Set(ByVal value As Boolean)
            mblnWrongDetectorType1 = value
        End Set
    End Property
    Friend Property pWrongDetectorType2() As Boolean
        Get
            Return mblnWrongDetectorType2
        End Get
        Set(ByVal value As Boolean)
            mblnWrongDetectorType2 = value
        End Set
    End Property
    'Byte 5
    Friend Property pSmokeSignalInvalid1() As Boolean
        Get
            Return mblnSmokeSignalInvalid1
        End Get
        Set(ByVal value As Boolean)
            mblnSmokeSignalInvalid1 = value
        End Set
    End Property
    Friend Property pSmokeSignalInvalid2() As Boolean
        Get
            Return mblnSmokeSignalInvalid2
        End Get
        Set(ByVal value As Boolean)
            mblnSmokeSignalInvalid2 = value
        End Set
    End Property
    Friend Property pSensitivityChanged() As Boolean
        Get
            Return mblnSensitivityChanged
        End Get
        Set(ByVal value As Boolean)
            mblnSensitivityChanged = value
        End Set
    End Property
    Friend Property pDirectMode() As Boolean
        Get
            Return mblnDirectMode
        End Get
        Set(ByVal value As Boolean)
            mblnDirectMode = value
        End Set
    End Property
    Friend Property pPowerSupplyFailure() As Boolean
        Get
            Return mblnPowerSupplyFailure
        End Get
        Set(ByVal value As Boolean)
            mblnPowerSupplyFailure = value
        End Set
    End Property
    Friend Property pPowerOnReset() As Boolean
        Get
            Return mblnPowerOnReset
        End Get
        Set(ByVal value As Boolean)
            mblnPowerOnReset = value
        End Set
    End Property
    Friend Property pWatchDogActivated() As Boolean
        Get
            Return mblnWatchDogActivated
        End Get
        Set(ByVal value As Boolean)
            mblnWatchDogActivated = value
        End Set
    End Property
    Friend Property pResetDetected() As Boolean
        Get
            Return mblnResetDetected
        End Get
        Set(ByVal value As Boolean)
            mblnResetDetected = value
        End Set
    End Property
    'Byte 6
    Friend Property pFireAlarmRelay() As Boolean
        Get
            Return mblnFireAlarmRelay
        End Get
        Set(ByVal value As Boolean)
            mblnFireAlarmRelay = value
        End Set
    End Property
    Friend Property pActionAlarmRelay() As Boolean
        Get
            Return mblnActionAlarmRelay
        End Get
        Set(ByVal value As Boolean)
            mblnActionAlarmRelay = value
        End Set
    End Property
    Friend Property pInfoAlarmRelay() As Boolean
        Get
            Return mblnInfoAlarmRelay
        End Get
        Set(ByVal value As Boolean)
            mblnInfoAlarmRelay = value
        End Set
    End Property
    Friend Property pFaultRelay1() As Boolean
        Get
            Return mblnFaultRelay1
        End Get
        Set(ByVal value As Boolean)
            mblnFaultRelay1 = value
        End Set
    End Property
    Friend Property pFaultRelay2() As Boolean
        Get
            Return mblnFaultRelay2
        End Get
        Set(ByVal value As Boolean)
            mblnFaultRelay2 = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Decodes status bytes into the flag properties. aStatus1 needs at least 4 bytes and aStatus2
    ''' at least 6, because index 3 of aStatus1 and indexes 3 to 5 of aStatus2 are read. Each flag
    ''' is set to both True and False, so a call replaces every decoded flag rather than only
    ''' raising it.
    ''' </summary>
    Friend Function SetClassObjects(ByVal aProcess As Byte(), ByVal aStatus1 As Byte(), ByVal aStatus2 As Byte()) As Boolean
        ' A Nothing or too short array throws inside the Try, and the call returns False instead
        ' of raising. Flags decoded before the failing read keep their new values and the rest
        ' keep their old ones, so the object can hold a mix of two updates.
        Try

            'Check TSS-relays
            'Fire alarm relay: load relays parameters
            If (aStatus1(3) >> 0 And MASK_BIT) = 0 Then
                ' Relay flags come from bits 0 to 4 of aStatus1(3). Example: &H0A (binary
                ' 00001010) gives fire False, action True, info False and fault relay 1 True.
                pFireAlarmRelay = False
            Else
                pFireAlarmRelay = True
            End If
            'Action alarm relay: load relays parameters
            If (aStatus1(3) >> 1 And MASK_BIT) = 0 Then
                pActionAlarmRelay = False
            Else
                pActionAlarmRelay = True
            End If
            'Info alarm relay: load relays parameters
            If (aStatus1(3) >> 2 And MASK_BIT) = 0 Then
                pInfoAlarmRelay = False
            Else
                pInfoAlarmRelay = True
            End If
            'Fault relay1: load relays parameters
            If (aStatus1(3) >> 3 And MASK_BIT) = 0 Then
                pFaultRelay1 = False
            Else
                pFaultRelay1 = True
            End If
            'Fault relay2: load relays parameters
            If (aStatus1(3) >> 4 And MASK_BIT) = 0 Then
                pFaultRelay2 = False
            Else
                pFaultRelay2 = True
            End If

            'Check TSS-Pipe
            'Pipe 1 open: load pipe parameters
            If (aStatus2(3) >> 0 And MASK_BIT) = 0 Then
                ' Pipe and sensor damage flags come from aStatus2(3), bits 0 to 7. Each
                ' test shifts the wanted bit down to position 0 and masks it with MASK_BIT. For
                ' example, &H44 >> 2 And 1 gives 1, so Pipe1Close is True. In VB >> binds tighter
                ' than And, so the shift needs no extra parentheses.
                pPipe1Open = False
            Else
                pPipe1Open = True
            End If
            'Pipe 2 open: load pipe parameters
            If (aStatus2(3) >> 1 And MASK_BIT) = 0 Then
                pPipe2Open = False
            Else
                pPipe2Open = True
            End If
            'Pipe 1 close: load pipe parameters
            If (aStatus2(3) >> 2 And MASK_BIT) = 0 Then
                pPipe1Close = False
            Else
                pPipe1Close = True
            End If
            'Pipe 2 close: load pipe parameters
            If (aStatus2(3) >> 3 And MASK_BIT) = 0 Then
                pPipe2Close = False
            Else
                pPipe2Close = True
            End If
            'Sensor 1 damage: load pipe parameters
            If (aStatus2(3) >> 4 And MASK_BIT) = 0 Then
                pSensor1Damage = False
            Else
                pSensor1Damage = True
            End If
            'Sensor 2 damage: load pipe parameters
            If (aStatus2(3) >> 5 And MASK_BIT) = 0 Then
                pSensor2Damage = False
            Else
                pSensor2Damage = True
            End If
            'Temperature sensor damage: load pipe parameters
            If (aStatus2(3) >> 6 And MASK_BIT) = 0 Then
                pTempSensorDamage = False
            Else
                pTempSensorDamage = True
            End If
            'Pressure sensor damage: load pipe parameters
            If (aStatus2(3) >> 7 And MASK_BIT) = 0 Then
                pPressureSensorDamage = False
            Else
                pPressureSensorDamage = True
            End If

            'Check TSS-Sensors
            'No inital value: load sensors parameters
            If (aStatus2(4) >> 0 And MASK_BIT) = 0 Then
                ' Sensor flags come from aStatus2(4), bits 0 to 7.
                pNoInitialValue = False
            Else
                pNoInitialValue = True
            End If
            'Error initial value saving: load sensors parameters
            If (aStatus2(4) >> 1 And MASK_BIT) = 0 Then
                pErrorInitialValueSaving = False
            Else
                pErrorInitialValueSaving = True
            End If
            'Drift warning: load sensors parameters
            If (aStatus2(4) >> 2 And MASK_BIT) = 0 Then
                pDriftWarning = False
            Else
                pDriftWarning = True
            End If
            'Drift failure: load sensors parameters
            If (aStatus2(4) >> 3 And MASK_BIT) = 0 Then
                pDriftFailure = False
            Else
                pDriftFailure = True
            End If
            'Fault detector1: load sensors parameters
            If (aStatus2(4) >> 4 And MASK_BIT) = 0 Then
                pFaultDetector1 = False
            Else
                pFaultDetector1 = True
            End If
            'Fault detector2: load sensors parameters
            If (aStatus2(4) >> 5 And MASK_BIT) = 0 Then
                pFaultDetector2 = False
            Else
                pFaultDetector2 = True
            End If
            'Wrong detector type1: load sensors parameters
            If (aStatus2(4) >> 6 And MASK_BIT) = 0 Then
                pWrongDetectorType1 = False
            Else
                pWrongDetectorType1 = True
            End If
            'Wrong detector type2: load sensors parameters
            If (aStatus2(4) >> 7 And MASK_BIT) = 0 Then
                pWrongDetectorType2 = False
            Else
                pWrongDetectorType2 = True
            End If

            'Check TSS-Smokedetector
            'Smoke signal invalid: load detector parameters
            If (aStatus2(5) >> 0 And MASK_BIT) = 0 Then
                ' Smoke detector flags come from aStatus2(5), bits 0 to 3. Bits 4 to 7 of the
                ' same byte feed the system flags below.
                pSmokeSignalInvalid1 = False
            Else
                pSmokeSignalInvalid1 = True
            End If
            'Smoke signal invalid 2: load detector parameters
            If (aStatus2(5) >> 1 And MASK_BIT) = 0 Then
                pSmokeSignalInvalid2 = False
            Else
                pSmokeSignalInvalid2 = True
            End If
            'Sensitivity changed: load detector parameters
            If (aStatus2(5) >> 2 And MASK_BIT) = 0 Then
                pSensitivityChanged = False
            Else
                pSensitivityChanged = True
            End If
            'Direct mode: load detector parameters
            If (aStatus2(5) >> 3 And MASK_BIT) = 0 Then
                pDirectMode = False
            Else
                pDirectMode = True
            End If

            'Check TSS-System
            'Power supply failure: load power supply parameters
            If (aStatus2(5) >> 4 And MASK_BIT) = 0 Then
                pPowerSupplyFailure = False
            Else
                pPowerSupplyFailure = True
            End If
            'Power on reset: load power supply parameters
            If (aStatus2(5) >> 5 And MASK_BIT) = 0 Then
                pPowerOnReset = False
            Else
                pPowerOnReset = True
            End If
            'Watch dog activated: load power supply parameters
            If (aStatus2(5) >> 6 And MASK_BIT) = 0 Then
                pWatchDogActivated = False
            Else
                pWatchDogActivated = True
            End If
            'Reset detected: load power supply parameters
            If (aStatus2(5) >> 7 And MASK_BIT) = 0 Then
                pResetDetected = False
            Else
                pResetDetected = True
            End If

            ' True means every index was present and every decoded flag above was rewritten.
            Return True
        Catch ex As Exception
            ' The exception is dropped; the caller sees only False, not which read failed.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Not taken from the status bytes; SetClassObjects leaves it unchanged.
    ''' </summary>
    Friend Property RestartClass() As Boolean
        Get
            Return mblnRestartClass
        End Get
        Set(ByVal value As Boolean)
            mblnRestartClass = value
        End Set
    End Property

End Class
