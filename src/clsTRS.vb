' Decodes a controller's raw status data (three serial strings, an array of external-module
' serials and the byte arrays arr600D, arr600E, arr602F and arr6030) into individual Boolean, Byte
' and String properties. SetClassObjects is the single decoding step: it shifts and masks each
' status byte and writes the result into the fields through the Friend properties. Callers then
' read those properties. The array properties hand out the field arrays themselves, and
' SetClassObjects writes into them element by element, so the arrays must keep their declared
' sizes (5 or 10 elements). The iOffs argument chooses where the fire-alarm and manual-release
' flags are read from. Any exception during decoding makes the function return False, and the
' fields set before the failure keep their new values.
Option Strict Off
Option Explicit On

Public Class clsTRS

    '******************************************************
    '*** Declaration and definition of constants and bits *** 
    '******************************************************

	Private Const MASK_BIT As Byte = 1
	''' <summary>
	''' Keeps two adjacent bits after a shift. Most two-bit fields here count as active only when
	''' the value is 3 (both bits set). The fire-alarm field in arr600D(1) is the exception and
	''' accepts 2 or 3.
	''' </summary>
	Private Const MASK_TWOBITS As Byte = 3

    '************************************************
    '*** declaration function variables and objects *** 
    '************************************************

    Private mNumberOfDetectors As Byte
    ''' <summary>
    ''' The serial strings start as empty strings rather than Nothing, so a caller can read them
    ''' before the first decode without a null check.
    ''' </summary>
    Private mstrSerialDev As String = ""
    Private mstrSerialEve As String = ""
    Private mstrSerialDet1 As String = ""
    Private mstrSerialDet2 As String = ""
    Private mblnFireAlarm As Boolean
    Private mblnFireAlarm1 As Boolean
    Private mblnFireAlarm2 As Boolean
    Private mblnActionAlarm1 As Boolean
    Private mblnActionAlarm2 As Boolean
    Private mblnFault As Boolean
	Private mReleased As Boolean
    Private mManualRelease As Boolean
    Private mDoorSwitch As Boolean
    ''' <summary>
    ''' Declared with upper bound 4, so there are five relay flags, indexes 0 to 4. All five come
    ''' from bits 7 down to 3 of arr600E(1), in reverse order.
    ''' </summary>
    Private mRelay(4) As Boolean
    ''' <summary>
    ''' Five temperature-alarm flags. Indexes 0-2 come from arr600E(1) and indexes 3-4 come from
    ''' arr600E(2). In both bytes a higher bit maps to a lower index.
    ''' </summary>
    Private mTemperatureAlarm(4) As Boolean
    ''' <summary>
    ''' Five temperature-fault flags. Indexes 0-2 come from arr600E(16) and indexes 3-4 come from
    ''' bits 7 and 6 of arr600E(17).
    ''' </summary>
    Private mTemperatureFault(4) As Boolean
    ''' <summary>
    ''' Five registration flags. Indexes 0-2 come from bits 2..0 of arr600E(4) and indexes 3-4 come
    ''' from bits 7 and 6 of arr600E(5).
    ''' </summary>
    Private mTemperatureRegistered(4) As Boolean
    ''' <summary>
    ''' Ten flags, one per external module. Modules 0-4 come from bits 4..0 of arr600E(3) and
    ''' modules 5-9 come from bits 7..3 of arr600E(4).
    ''' </summary>
    Private mExtModuleRegistered(9) As Boolean
    Private mAirflowInit As Boolean
    Private mSystemBlocked As Boolean
    Private mSystemIsolated As Boolean
    Private mInputVoltageTooLow As Boolean
    Private mFaultProgramAndMemory As Boolean
    Private mFanFault As Boolean
    Private mFaultNTC As Boolean
    Private mBatteryFault As Boolean
    Private mMainsFault As Boolean
    Private mFaultManualRelease As Boolean
    Private mTooManyExtModules As Boolean
    Private mFaultInExtModule As Boolean
    Private mPressureLoss As Boolean
    Private mComsFaultExtModules As Boolean
    Private mComsFaultNetwork As Boolean
    Private mComsFaultDetector1 As Boolean
    Private mComsFaultDetector2 As Boolean
    Private mDetectorFault1 As Boolean
    Private mDetectorFault2 As Boolean
    Private mDetectorDusty1 As Boolean
    Private mDetectorDusty2 As Boolean
    Private mAirflowFault As Boolean
    Private mAirflowTooSmall As Boolean
    Private mAirflowTooLarge As Boolean
    Private mAirflowTooSmallDyn As Boolean
    Private mAirflowTooLargeDyn As Boolean
    Private mAirflowInitAborted As Boolean
    Private mLocalizationError As Boolean
    Private mInternalModuleMissing As Boolean
    ''' <summary>
    ''' Ten external-module serials. SetClassObjects overwrites the elements of this same array in
    ''' place, so an array swapped in through pExtSerial must keep at least 10 elements.
    ''' </summary>
    Private mstrExtSerial(9) As String
    ''' <summary>
    ''' In every per-module fault array, index n is module n and is decoded from byte arr602F(n +
    ''' 5). Each of the eight arrays takes one bit of that byte.
    ''' </summary>
    Private mExtCommonFault(9) As Boolean
    Private mExtFaultManualRelease(9) As Boolean
    Private mExtFaultIgnitionLine(9) As Boolean
    Private mExtFaultShutDown(9) As Boolean
    Private mExtActuatorVoltageTooLow(9) As Boolean
    Private mExtSupplyVoltageTooLow(9) As Boolean
    Private mExtPressureLoss(9) As Boolean
    Private mExtProgramError(9) As Boolean
    Private mExtDisplayFault(9) As Boolean
    Private mExtDisplayBlocked(9) As Boolean
    ''' <summary>
    ''' In every per-module display array, index n is decoded from the byte pair arr6030(2n) and
    ''' arr6030(2n + 1).
    ''' </summary>
    Private mExtDisplayReleased(9) As Boolean
    Private mExtDisplayManualReleased(9) As Boolean
    Private mExtDisplayOnline(9) As Boolean
    Private mExtDisplayIgnitionActive(9) As Boolean
    Private mExtDisplayShutdownActive(9) As Boolean
    Private mExtDisplayDoorSwitch(9) As Boolean
    ''' <summary>
    ''' Backs RestartClass. SetClassObjects neither reads nor writes it.
    ''' </summary>
    Private mblnRestartClass As Boolean

#Region "Public Set/get Functions"

    '*** get Serial numbers ***

    Friend Property pNumberOfDetectors() As Byte
        Get
            Return mNumberOfDetectors
        End Get
        Set(ByVal Value As Byte)
            mNumberOfDetectors = Value
        End Set
    End Property
    Friend Property pSerialDev() As String
        Get
            Return mstrSerialDev
        End Get
        Set(ByVal Value As String)
            mstrSerialDev = Value
        End Set
    End Property
    Friend Property pSerialEve() As String
        Get
            Return mstrSerialEve
        End Get
        Set(ByVal Value As String)
            mstrSerialEve = Value
        End Set
    End Property
    Friend Property pSerialDet1() As String
        Get
            Return mstrSerialDet1
        End Get
        Set(ByVal Value As String)
            mstrSerialDet1 = Value
        End Set
    End Property
    Friend Property pSerialDet2() As String
        Get
            Return mstrSerialDet2
        End Get
        Set(ByVal Value As String)
            mstrSerialDet2 = Value
        End Set
    End Property

    '*** Firealarm Byte 600D ***

    Friend Property pFireAlarm() As Boolean
        Get
            Return mblnFireAlarm
        End Get
        Set(ByVal Value As Boolean)
            mblnFireAlarm = Value
        End Set
    End Property

    '*** Firealarm 1, 2 Byte 600E ***

    Friend Property pFireAlarm1() As Boolean
        Get
            Return mblnFireAlarm1
        End Get
        Set(ByVal Value As Boolean)
            mblnFireAlarm1 = Value
        End Set
    End Property
    Friend Property pFireAlarm2() As Boolean
        Get
            Return mblnFireAlarm2
        End Get
        Set(ByVal Value As Boolean)
            mblnFireAlarm2 = Value
        End Set
    End Property
    Friend Property pActionAlarm1() As Boolean
        Get
            Return mblnActionAlarm1
        End Get
        Set(ByVal Value As Boolean)
            mblnActionAlarm1 = Value
        End Set
    End Property
    Friend Property pActionAlarm2() As Boolean
        Get
            Return mblnActionAlarm2
        End Get
        Set(ByVal Value As Boolean)
            mblnActionAlarm2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Has the opposite polarity to the other status flags: SetClassObjects sets it True when bit 6
    ''' of arr600E(0) is clear.
    ''' </summary>
    Friend Property pFault() As Boolean
        Get
            Return mblnFault
        End Get
        Set(ByVal Value As Boolean)
            mblnFault = Value
        End Set
    End Property
	Friend Property pReleased() As Boolean
        Get
			Return mReleased
        End Get
		Set(ByVal Value As Boolean)
			mReleased = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled from arr600D(1) when iOffs is 0, or from arr600E(17) when iOffs is 1. Any other iOffs
    ''' leaves the previous value in place.
    ''' </summary>
    Friend Property pManualRelease() As Boolean
        Get
            Return mManualRelease
        End Get
        Set(ByVal Value As Boolean)
            mManualRelease = Value
        End Set
    End Property

    Friend Property pDoorSwitch() As Boolean
        Get
            Return mDoorSwitch
        End Get
        Set(ByVal Value As Boolean)
            mDoorSwitch = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the field array itself, not a copy. Writing to an element through this
    ''' property changes the object's state, and SetClassObjects relies on this to fill the array.
    ''' The setter replaces the reference. An array with fewer than 5 elements would make the next
    ''' SetClassObjects throw and return False.
    ''' </summary>
    Friend Property pRelay() As Boolean()
        Get
            Return mRelay
        End Get
        Set(ByVal Value As Boolean())
            mRelay = Value
        End Set
    End Property

    '*** Temperature Alarm 1 - 5 Byte 600E (1), (2) *** 

    Friend Property pTemperatureAlarm() As Boolean()
        Get
            Return mTemperatureAlarm
        End Get
        Set(ByVal Value As Boolean())
            mTemperatureAlarm = Value
        End Set
    End Property

    '*** Temperature Faults 1 - 5 Byte 600E (16), (17) ***

    Friend Property pTemperatureFault() As Boolean()
        Get
            Return mTemperatureFault
        End Get
        Set(ByVal Value As Boolean())
            mTemperatureFault = Value
        End Set
    End Property

    '*** Temperature registered 1 - 5 Byte 600E ***

    Friend Property pTemperatureRegistered() As Boolean()
        Get
            Return mTemperatureRegistered
        End Get
        Set(ByVal Value As Boolean())
            mTemperatureRegistered = Value
        End Set
    End Property

    '*** Ext Module registered Byte 600E (3),(4) ***

    Friend Property pExtModuleRegistered() As Boolean()
        Get
            Return mExtModuleRegistered
        End Get
        Set(ByVal Value As Boolean())
            mExtModuleRegistered = Value
        End Set
    End Property

    '*** Airflow initialised ***

    Friend Property pAirflowInit() As Boolean
        Get
            Return mAirflowInit
        End Get
        Set(ByVal Value As Boolean)
            mAirflowInit = Value
        End Set
    End Property

    '*** System Status ***

    Friend Property pSystemBlocked() As Boolean
        Get
            Return mSystemBlocked
        End Get
        Set(ByVal Value As Boolean)
            mSystemBlocked = Value
        End Set
    End Property
    Friend Property pSystemIsolated() As Boolean
        Get
            Return mSystemIsolated
        End Get
        Set(ByVal Value As Boolean)
            mSystemIsolated = Value
        End Set
    End Property
    Friend Property pInputVoltageTooLow() As Boolean
        Get
            Return mInputVoltageTooLow
        End Get
        Set(ByVal Value As Boolean)
            mInputVoltageTooLow = Value
        End Set
    End Property

    '*** System faults Byte 600E (6), (7) ***

    Friend Property pFaultProgramAndMemory() As Boolean
        Get
            Return mFaultProgramAndMemory
        End Get
        Set(ByVal Value As Boolean)
            mFaultProgramAndMemory = Value
        End Set
    End Property
    Friend Property pFanFault() As Boolean
        Get
            Return mFanFault
        End Get
        Set(ByVal Value As Boolean)
            mFanFault = Value
        End Set
    End Property
    Friend Property pFaultNTC() As Boolean
        Get
            Return mFaultNTC
        End Get
        Set(ByVal Value As Boolean)
            mFaultNTC = Value
        End Set
    End Property
    Friend Property pBatteryFault() As Boolean
        Get
            Return mBatteryFault
        End Get
        Set(ByVal Value As Boolean)
            mBatteryFault = Value
        End Set
    End Property
    Friend Property pMainsFault() As Boolean
        Get
            Return mMainsFault
        End Get
        Set(ByVal Value As Boolean)
            mMainsFault = Value
        End Set
    End Property
    Friend Property pFaultManualRelease() As Boolean
        Get
            Return mFaultManualRelease
        End Get
        Set(ByVal Value As Boolean)
            mFaultManualRelease = Value
        End Set
    End Property
    Friend Property pTooManyExtModules() As Boolean
        Get
            Return mTooManyExtModules
        End Get
        Set(ByVal Value As Boolean)
            mTooManyExtModules = Value
        End Set
    End Property
    Friend Property pFaultInExtModule() As Boolean
        Get
            Return mFaultInExtModule
        End Get
        Set(ByVal Value As Boolean)
            mFaultInExtModule = Value
        End Set
    End Property
    Friend Property pPressureLoss() As Boolean
        Get
            Return mPressureLoss
        End Get
        Set(ByVal Value As Boolean)
            mPressureLoss = Value
        End Set
    End Property

    '*** COM faults Byte 600E (8), (9) ***

    Friend Property pComsFaultExtModules() As Boolean
        Get
            Return mComsFaultExtModules
        End Get
        Set(ByVal Value As Boolean)
            mComsFaultExtModules = Value
        End Set
    End Property
    Friend Property pComsFaultNetwork() As Boolean
        Get
            Return mComsFaultNetwork
        End Get
        Set(ByVal Value As Boolean)
            mComsFaultNetwork = Value
        End Set
    End Property
    Friend Property pComsFaultDetector1() As Boolean
        Get
            Return mComsFaultDetector1
        End Get
        Set(ByVal Value As Boolean)
            mComsFaultDetector1 = Value
        End Set
    End Property
    Friend Property pComsFaultDetector2() As Boolean
        Get
            Return mComsFaultDetector2
        End Get
        Set(ByVal Value As Boolean)
            mComsFaultDetector2 = Value
        End Set
    End Property
    Friend Property pDetectorFault1() As Boolean
        Get
            Return mDetectorFault1
        End Get
        Set(ByVal Value As Boolean)
            mDetectorFault1 = Value
        End Set
    End Property
    Friend Property pDetectorFault2() As Boolean
        Get
            Return mDetectorFault2
        End Get
        Set(ByVal Value As Boolean)
            mDetectorFault2 = Value
        End Set
    End Property

    '*** Detector faults ***

    Friend Property pDetectorDusty1() As Boolean
        Get
            Return mDetectorDusty1
        End Get
        Set(ByVal Value As Boolean)
            mDetectorDusty1 = Value
        End Set
    End Property
    Friend Property pDetectorDusty2() As Boolean
        Get
            Return mDetectorDusty2
        End Get
        Set(ByVal Value As Boolean)
            mDetectorDusty2 = Value
        End Set
    End Property

    '*** Airflow faults ***

    Friend Property pAirflowFault() As Boolean
        Get
            Return mAirflowFault
        End Get
        Set(ByVal Value As Boolean)
            mAirflowFault = Value
        End Set
    End Property
    Friend Property pAirflowTooSmall() As Boolean
        Get
            Return mAirflowTooSmall
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooSmall = Value
        End Set
    End Property
    Friend Property pAirflowTooLarge() As Boolean
        Get
            Return mAirflowTooLarge
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooLarge = Value
        End Set
    End Property

    '*** Airflow initialisation faults ***

    Friend Property pAirflowTooSmallDyn() As Boolean
        Get
            Return mAirflowTooSmallDyn
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooSmallDyn = Value
        End Set
    End Property
    Friend Property pAirflowTooLargeDyn() As Boolean
        Get
            Return mAirflowTooLargeDyn
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooLargeDyn = Value
        End Set
    End Property
    Friend Property pAirflowInitAborted() As Boolean
        Get
            Return mAirflowInitAborted
        End Get
        Set(ByVal Value As Boolean)
            mAirflowInitAborted = Value
        End Set
    End Property

    '*** Localization Error ***

    Friend Property pLocalizationError() As Boolean
        Get
            Return mLocalizationError
        End Get
        Set(ByVal Value As Boolean)
            mLocalizationError = Value
        End Set
    End Property

    '*** Internal Module Missing ***

    Friend Property pInternalModuleMissing() As Boolean
        Get
            Return mInternalModuleMissing
        End Get
        Set(ByVal Value As Boolean)
            mInternalModuleMissing = Value
        End Set
    End Property

    '*** Get serials of external devices ***

    Friend Property pExtSerial() As String()
        Get
            ' Returns the live serial array. SetClassObjects copies strExtSerial(0..9) into it
            ' element by element rather than assigning the caller's array.
            Return mstrExtSerial
        End Get
        Set(ByVal Value As String())
            mstrExtSerial = Value
        End Set
    End Property

    '*** Get faults of external devices ***

    Friend Property pExtCommonFault() As Boolean()
        Get
            Return mExtCommonFault
        End Get
        Set(ByVal Value As Boolean())
            mExtCommonFault = Value
        End Set
    End Property
    ''' <summary>
    ''' Like every per-module array property below, this exposes the field array by reference. The
    ''' decode loops write indexes 0-9, so an array shorter than 10 makes SetClassObjects throw
    ''' partway and return False.
    ''' </summary>
    Friend Property pExtFaultManualRelease() As Boolean()
        Get
            Return mExtFaultManualRelease
        End Get
        Set(ByVal Value As Boolean())
            mExtFaultManualRelease = Value
        End Set
    End Property
    Friend Property pExtFaultIgnitionLine() As Boolean()
        Get
            Return mExtFaultIgnitionLine
        End Get
        Set(ByVal Value As Boolean())
            mExtFaultIgnitionLine = Value
        End Set
    End Property
    Friend Property pExtFaultShutDown() As Boolean()
        Get
            Return mExtFaultShutDown
        End Get
        Set(ByVal Value As Boolean())
            mExtFaultShutDown = Value
        End Set
    End Property
    Friend Property pExtActuatorVoltageTooLow() As Boolean()
        Get
            Return mExtActuatorVoltageTooLow
        End Get
        Set(ByVal Value As Boolean())
            mExtActuatorVoltageTooLow = Value
        End Set
    End Property
    Friend Property pExtSupplyVoltageTooLow() As Boolean()
        Get
            Return mExtSupplyVoltageTooLow
        End Get
        Set(ByVal Value As Boolean())
            mExtSupplyVoltageTooLow = Value
        End Set
    End Property
    Friend Property pExtPressureLoss() As Boolean()
        Get
            Return mExtPressureLoss
        End Get
        Set(ByVal Value As Boolean())
            mExtPressureLoss = Value
        End Set
    End Property
    Friend Property pExtProgramError() As Boolean()
        Get
            Return mExtProgramError
        End Get
        Set(ByVal Value As Boolean())
            mExtProgramError = Value
        End Set
    End Property

    '*** Get displays of external devices ***

    Friend Property pExtDisplayFault() As Boolean()
        Get
            Return mExtDisplayFault
        End Get
        Set(ByVal Value As Boolean())
            mExtDisplayFault = Value
        End Set
    End Property
    Friend Property pExtDisplayBlocked() As Boolean()
        Get
            Return mExtDisplayBlocked
        End Get
        Set(ByVal Value As Boolean())
            mExtDisplayBlocked = Value
        End Set
    End Property
    Friend Property pExtDisplayReleased() As Boolean()
        Get
            Return mExtDisplayReleased
        End Get
        Set(ByVal Value As Boolean())
            mExtDisplayReleased = Value
        End Set
    End Property
    Friend Property pExtDisplayManualReleased() As Boolean()
        Get
            Return mExtDisplayManualReleased
        End Get
        Set(ByVal Value As Boolean())
            mExtDisplayManualReleased = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the fault, blocked and released displays, this is a single bit (bit 2 of the odd byte
    ''' of each arr6030 pair), not a two-bit field.
    ''' </summary>
    Friend Property pExtDisplayOnline() As Boolean()
        Get
            Return mExtDisplayOnline
        End Get
        Set(ByVal Value As Boolean())
            mExtDisplayOnline = Value
        End Set
    End Property
    Friend Property pExtDisplayIgnitionActive() As Boolean()
        Get
            Return mExtDisplayIgnitionActive
        End Get
        Set(ByVal Value As Boolean())
            mExtDisplayIgnitionActive = Value
        End Set
    End Property
    Friend Property pExtDisplayShutdownActive() As Boolean()
        Get
            Return mExtDisplayShutdownActive
        End Get
        Set(ByVal Value As Boolean())
            mExtDisplayShutdownActive = Value
        End Set
    End Property
    Friend Property pExtDisplayDoorSwitch() As Boolean()
        Get
            Return mExtDisplayDoorSwitch
        End Get
        Set(ByVal Value As Boolean())
            mExtDisplayDoorSwitch = Value
        End Set
    End Property

#End Region

    '**********************************************************************************************************************
    '*** This function extracts the status bits from the controller data and sets the class property values.          ***
    '**********************************************************************************************************************
    Friend Function SetClassObjects(ByVal str6001 As String, ByVal str6002 As String, ByVal str6003 As String, ByVal arr600D() As Byte, ByVal arr600E() As Byte, ByVal strExtSerial() As String, ByVal arr602F() As Byte, ByVal arr6030() As Byte, ByVal iOffs As Integer) As Object
        ' Every step runs inside this Try. An index past the end of any input array, or a Nothing
        ' argument, is caught and turns into a False return. The fields already written keep their
        ' new values and the remaining fields keep their old ones.
        Try
            '****************************************
            '*** extract/set values in class properties ***
            '****************************************
            pSerialDev = str6001
            ' The serial strings are copied by reference as given. Nothing or an empty string is
            ' stored without any check.
            pSerialDet1 = str6002
            pSerialDet2 = str6003

            '*** ext modules serials ***

            Dim i As Integer = 0
            ' Copies exactly ten serials, indexes 0 to 9, so strExtSerial needs at least 10
            ' elements. The loop is post-tested, so index 0 is always copied.
            Do
                pExtSerial(i) = strExtSerial(i)
                i = i + 1
            Loop While i <= 9

            ' With iOffs = 0, the fire alarm and manual release come from the two-bit fields in
            ' arr600D(1). With iOffs = 1 they come from bits 0 and 1 of arr600E(17), further down.
            ' Any other value skips both and leaves the previous values in place.
            If iOffs = 0 Then

                '*** Firealarm Byte 600D ***

                If (arr600D(1) >> 4 And MASK_TWOBITS) = 2 Or (arr600D(1) >> 4 And MASK_TWOBITS) = 3 Then
                    ' Bits 5-4 of arr600D(1) give the fire alarm when their value is 2 or 3, which
                    ' means whenever bit 5 is set. For example, arr600D(1) = &HA0: &HA0 >> 4 = 10,
                    ' and 10 And 3 = 2, so the fire alarm becomes True.
                    pFireAlarm = True
                Else
                    pFireAlarm = False
                End If

                '*** Manual release byte 600D ***

                If (arr600D(1) >> 6 And MASK_TWOBITS) <> 3 Then
                    ' Bits 7-6 of arr600D(1) count only when both bits are set. With &HA0: &HA0 >>
                    ' 6 = 2, which is not 3, so manual release is False. With &HC0 the value is 3
                    ' and it becomes True.
                    pManualRelease = False
                Else
                    pManualRelease = True
                End If

            End If

            '*** Action Alarm 2 Byte 600E (0) Bit 0 ***

            If (arr600E(0) >> 0 And MASK_BIT) = 0 Then
                ' arr600E(0) holds seven single-bit flags. Bit 0 is action alarm 2, bit 1 action
                ' alarm 1, bit 2 fire alarm 2, bit 3 fire alarm 1, bit 4 released, bit 6 the
                ' inverted fault, and bit 7 the door switch. Bit 5 is not read.
                pActionAlarm2 = False
            Else
                pActionAlarm2 = True
            End If

            '*** Action Alarm 1 Byte 600E (0) Bit 1 ***

            If (arr600E(0) >> 1 And MASK_BIT) = 0 Then
                pActionAlarm1 = False
            Else
                pActionAlarm1 = True
            End If

            '*** Fire alarm 2 Byte 600E (0) Bit 2 ***

            If (arr600E(0) >> 2 And MASK_BIT) = 0 Then
                pFireAlarm2 = False
            Else
                pFireAlarm2 = True
            End If

            '*** Fire alarm 1 Byte 600E (0) Bit 3 ***

            If (arr600E(0) >> 3 And MASK_BIT) = 0 Then
                pFireAlarm1 = False
            Else
                pFireAlarm1 = True
            End If

            '*** Released byte 600E (0) Bit 4 ***

            If (arr600E(0) >> 4 And MASK_BIT) = 0 Then
                pReleased = False
            Else
                pReleased = True
            End If

            '*** System Fault Byte 600E (0) Bit 6 ***

            If (arr600E(0) >> 6 And MASK_BIT) = 0 Then
                ' Inverted mapping: a clear bit 6 means a fault. For example, arr600E(0) = &H00
                ' gives pFault = True, and &H40 gives False.
                pFault = True
            Else
                pFault = False
            End If

            '*** Door switch Byte 600E (0) Bit 7 ***

            If (arr600E(0) >> 7 And MASK_BIT) = 0 Then
                pDoorSwitch = False
            Else
                pDoorSwitch = True
            End If


            '*** Temperature Alarms Byte 600E (1) Bit 2 - 0 ***

            If (arr600E(1) >> 0 And MASK_BIT) = 0 Then
                ' The lowest bit fills the highest of the three indexes. For example, arr600E(1) =
                ' &H05 (bits 0 and 2) sets TemperatureAlarm(2) and TemperatureAlarm(0) and clears
                ' TemperatureAlarm(1).
                pTemperatureAlarm(2) = False
            Else
                pTemperatureAlarm(2) = True
            End If

            If (arr600E(1) >> 1 And MASK_BIT) = 0 Then
                pTemperatureAlarm(1) = False
            Else
                pTemperatureAlarm(1) = True
            End If

            If (arr600E(1) >> 2 And MASK_BIT) = 0 Then
                pTemperatureAlarm(0) = False
            Else
                pTemperatureAlarm(0) = True
            End If

            '*** Relays Byte 600E (1): Bit 7 - Bit 3 ***

            If (arr600E(1) >> 3 And MASK_BIT) = 0 Then
                ' Relays are also mapped in reverse: bit 3 goes to relay 4, down to bit 7 going to
                ' relay 0. For example, arr600E(1) = &H88 sets Relay(4) from bit 3 and Relay(0)
                ' from bit 7 and clears the other three.
                pRelay(4) = False
            Else
                pRelay(4) = True
            End If

            If (arr600E(1) >> 4 And MASK_BIT) = 0 Then
                pRelay(3) = False
            Else
                pRelay(3) = True
            End If

            If (arr600E(1) >> 5 And MASK_BIT) = 0 Then
                pRelay(2) = False
            Else
                pRelay(2) = True
            End If

            If (arr600E(1) >> 6 And MASK_BIT) = 0 Then
                pRelay(1) = False
            Else
                pRelay(1) = True
            End If

            If (arr600E(1) >> 7 And MASK_BIT) = 0 Then
                pRelay(0) = False
            Else
                pRelay(0) = True
            End If


            '*** Airflow initialized byte 600E (2): Bit 2 ***

            If (arr600E(2) >> 2 And MASK_BIT) = 0 Then
                ' From arr600E(2), only bit 2 and bits 6-7 are read. The other bits of that byte
                ' have no effect here.
                pAirflowInit = False
            Else
                pAirflowInit = True
            End If

            '*** Temperature alarms byte 600E (2): Bit 6, Bit 7***

            If (arr600E(2) >> 6 And MASK_BIT) = 0 Then
                ' Bit 6 goes to index 4 and bit 7 to index 3, continuing the reversed order used
                ' for indexes 0-2 in arr600E(1).
                pTemperatureAlarm(4) = False
            Else
                pTemperatureAlarm(4) = True
            End If

            If (arr600E(2) >> 7 And MASK_BIT) = 0 Then
                pTemperatureAlarm(3) = False
            Else
                pTemperatureAlarm(3) = True
            End If

            '*** Ext Modules registered byte 600E (3): Bit 4 - Bit 0 ***

            If (arr600E(3) >> 0 And MASK_BIT) = 0 Then
                ' Bit 0 goes to module 4, up to bit 4 going to module 0. For example, arr600E(3) =
                ' &H11 registers modules 4 and 0.
                pExtModuleRegistered(4) = False
            Else
                pExtModuleRegistered(4) = True
            End If

            If (arr600E(3) >> 1 And MASK_BIT) = 0 Then
                pExtModuleRegistered(3) = False
            Else
                pExtModuleRegistered(3) = True
            End If

            If (arr600E(3) >> 2 And MASK_BIT) = 0 Then
                pExtModuleRegistered(2) = False
            Else
                pExtModuleRegistered(2) = True
            End If

            If (arr600E(3) >> 3 And MASK_BIT) = 0 Then
                pExtModuleRegistered(1) = False
            Else
                pExtModuleRegistered(1) = True
            End If

            If (arr600E(3) >> 4 And MASK_BIT) = 0 Then
                pExtModuleRegistered(0) = False
            Else
                pExtModuleRegistered(0) = True
            End If

            '*** Number of detectors byte 600E (3): Bit5 ***

            If (arr600E(3) >> 5 And MASK_BIT) = 0 Then
                ' Bit 5 of arr600E(3) selects 1 or 2 detectors. No other count can result from
                ' decoding.
                pNumberOfDetectors = 1
            Else
                pNumberOfDetectors = 2
            End If

            '*** Temperature registered byte 600E (4): Bit 0 - Bit 2 ***

            If (arr600E(4) >> 0 And MASK_BIT) = 0 Then
                ' Bits 0-2 of arr600E(4) map to temperature sensors 2, 1 and 0. The upper five
                ' bits of the same byte carry module registrations 9 to 5.
                pTemperatureRegistered(2) = False
            Else
                pTemperatureRegistered(2) = True
            End If

            If (arr600E(4) >> 1 And MASK_BIT) = 0 Then
                pTemperatureRegistered(1) = False
            Else
                pTemperatureRegistered(1) = True
            End If

            If (arr600E(4) >> 2 And MASK_BIT) = 0 Then
                pTemperatureRegistered(0) = False
            Else
                pTemperatureRegistered(0) = True
            End If

            '*** Ext Modules registered byte 600E (4): Bit 3 - Bit 7 ***

            If (arr600E(4) >> 3 And MASK_BIT) = 0 Then
                ' Bit 3 goes to module 9, up to bit 7 going to module 5. For example, arr600E(4) =
                ' &H88 registers module 9 (bit 3) and module 5 (bit 7).
                pExtModuleRegistered(9) = False
            Else
                pExtModuleRegistered(9) = True
            End If

            If (arr600E(4) >> 4 And MASK_BIT) = 0 Then
                pExtModuleRegistered(8) = False
            Else
                pExtModuleRegistered(8) = True
            End If

            If (arr600E(4) >> 5 And MASK_BIT) = 0 Then
                pExtModuleRegistered(7) = False
            Else
                pExtModuleRegistered(7) = True
            End If

            If (arr600E(4) >> 6 And MASK_BIT) = 0 Then
                pExtModuleRegistered(6) = False
            Else
                pExtModuleRegistered(6) = True
            End If

            If (arr600E(4) >> 7 And MASK_BIT) = 0 Then
                pExtModuleRegistered(5) = False
            Else
                pExtModuleRegistered(5) = True
            End If

            '*** Temperature registered byte 600E (5): Bit 6, Bit 7 ***

            If (arr600E(5) >> 6 And MASK_BIT) = 0 Then
                ' Only bits 6 and 7 of arr600E(5) are read. They map to temperature sensors 4 and
                ' 3.
                pTemperatureRegistered(4) = False
            Else
                pTemperatureRegistered(4) = True
            End If

            If (arr600E(5) >> 7 And MASK_BIT) = 0 Then
                pTemperatureRegistered(3) = False
            Else
                pTemperatureRegistered(3) = True
            End If

            '*** System status byte 600E (6): Bit 0 - Bit3 ***                                  

            If (arr600E(6) >> 0 And MASK_BIT) = 0 Then
                ' Bits 0-3 of arr600E(6) carry the program-and-memory fault, low input voltage,
                ' isolated and blocked, in that order. Bits 4-7 are not read.
                pFaultProgramAndMemory = False
            Else
                pFaultProgramAndMemory = True
            End If
            If (arr600E(6) >> 1 And MASK_BIT) = 0 Then
                pInputVoltageTooLow = False
            Else
                pInputVoltageTooLow = True
            End If
            If (arr600E(6) >> 2 And MASK_BIT) = 0 Then
                pSystemIsolated = False
            Else
                pSystemIsolated = True
            End If
            If (arr600E(6) >> 3 And MASK_BIT) = 0 Then
                pSystemBlocked = False
            Else
                pSystemBlocked = True
            End If

            '***********************************************
            '*** system faults byte 600E (7): Bit 0 - Bit 7 ***
            '***********************************************

            If (arr600E(7) >> 0 And MASK_BIT) = 0 Then
                ' All eight bits of arr600E(7) are used, from bit 0 to bit 7: pressure loss, fault
                ' in external module, too many modules, manual-release fault, mains, battery, NTC
                ' and fan. For example, &H30 sets only the mains and battery faults.
                pPressureLoss = False
            Else
                pPressureLoss = True
            End If
            If (arr600E(7) >> 1 And MASK_BIT) = 0 Then
                pFaultInExtModule = False
            Else
                pFaultInExtModule = True
            End If
            If (arr600E(7) >> 2 And MASK_BIT) = 0 Then
                pTooManyExtModules = False
            Else
                pTooManyExtModules = True
            End If
            If (arr600E(7) >> 3 And MASK_BIT) = 0 Then
                pFaultManualRelease = False
            Else
                pFaultManualRelease = True
            End If
            If (arr600E(7) >> 4 And MASK_BIT) = 0 Then
                pMainsFault = False
            Else
                pMainsFault = True
            End If
            If (arr600E(7) >> 5 And MASK_BIT) = 0 Then
                pBatteryFault = False
            Else
                pBatteryFault = True
            End If
            If (arr600E(7) >> 6 And MASK_BIT) = 0 Then
                pFaultNTC = False
            Else
                pFaultNTC = True
            End If
            If (arr600E(7) >> 7 And MASK_BIT) = 0 Then
                pFanFault = False
            Else
                pFanFault = True
            End If

            '***************************************************
            '*** Airflow faults byte 600E (8): Bit 0 - Bit 7 ***
            '***************************************************

            If (arr600E(8) >> 0 And MASK_BIT) = 0 Then
                ' All eight bits of arr600E(8) are used, from bit 0 to bit 7: airflow too large,
                ' too small, airflow fault, detector 1 dusty, detector 1 fault, detector 1 comms,
                ' network comms and external-module comms.
                pAirflowTooLarge = False
            Else
                pAirflowTooLarge = True
            End If
            If (arr600E(8) >> 1 And MASK_BIT) = 0 Then
                pAirflowTooSmall = False
            Else
                pAirflowTooSmall = True
            End If
            If (arr600E(8) >> 2 And MASK_BIT) = 0 Then
                pAirflowFault = False
            Else
                pAirflowFault = True
            End If
            If (arr600E(8) >> 3 And MASK_BIT) = 0 Then
                pDetectorDusty1 = False
            Else
                pDetectorDusty1 = True
            End If
            If (arr600E(8) >> 4 And MASK_BIT) = 0 Then
                pDetectorFault1 = False
            Else
                pDetectorFault1 = True
            End If
            If (arr600E(8) >> 5 And MASK_BIT) = 0 Then
                pComsFaultDetector1 = False
            Else
                pComsFaultDetector1 = True
            End If
            If (arr600E(8) >> 6 And MASK_BIT) = 0 Then
                pComsFaultNetwork = False
            Else
                pComsFaultNetwork = True
            End If
            If (arr600E(8) >> 7 And MASK_BIT) = 0 Then
                pComsFaultExtModules = False
            Else
                pComsFaultExtModules = True
            End If

            '*** Detector dusty byte 600E (9): Bit 1 ***

            If (arr600E(9) >> 1 And MASK_BIT) = 0 Then
                ' Bit 0 of arr600E(9) is not read. Bits 1-3 carry the detector 2 dusty, fault and
                ' comms flags, matching bits 3-5 of arr600E(8) for detector 1.
                pDetectorDusty2 = False
            Else
                pDetectorDusty2 = True
            End If

            '*** Detector fault, COM fault byte 600E (9): Bit 2, Bit 3 ***

            If (arr600E(9) >> 2 And MASK_BIT) = 0 Then
                pDetectorFault2 = False
            Else
                pDetectorFault2 = True
            End If
            If (arr600E(9) >> 3 And MASK_BIT) = 0 Then
                pComsFaultDetector2 = False
            Else
                pComsFaultDetector2 = True
            End If

            '*** Detector localization error byte 600E (9): Bit 4 ***

            If (arr600E(9) >> 4 And MASK_BIT) = 0 Then
                ' Bits 4 and 5 of arr600E(9) carry the localization error and the aborted airflow
                ' initialisation.
                pLocalizationError = False
            Else
                pLocalizationError = True
            End If

            '*** Airflow failed to init byte 600E (9): Bit 5 ***

            If (arr600E(9) >> 5 And MASK_BIT) = 0 Then
                pAirflowInitAborted = False
            Else
                pAirflowInitAborted = True
            End If

            '*** Airflow faults init byte 600E (9): Bit 6, Bit 7 ***

            If (arr600E(9) >> 6 And MASK_BIT) = 0 Then
                ' Bit 6 maps to the "too large" flag and bit 7 to the "too small" flag. This is
                ' the opposite bit order from the static airflow flags in arr600E(8), where bit 0
                ' is too large and bit 1 is too small.
                pAirflowTooLargeDyn = False
            Else
                pAirflowTooLargeDyn = True
            End If
            If (arr600E(9) >> 7 And MASK_BIT) = 0 Then
                pAirflowTooSmallDyn = False
            Else
                pAirflowTooSmallDyn = True
            End If


            '*** Temperature faults byte 600E (16): Bit 0 - Bit2 ***

            If (arr600E(16) >> 0 And MASK_BIT) = 0 Then
                ' arr600E is indexed up to 17 here and below, so it must hold at least 18 bytes.
                ' Bytes 10-15 are never read.
                pTemperatureFault(2) = False
            Else
                pTemperatureFault(2) = True
            End If
            If (arr600E(16) >> 1 And MASK_BIT) = 0 Then
                pTemperatureFault(1) = False
            Else
                pTemperatureFault(1) = True
            End If
            If (arr600E(16) >> 2 And MASK_BIT) = 0 Then
                pTemperatureFault(0) = False
            Else
                pTemperatureFault(0) = True
            End If

            ' This is the alternative source for the two flags handled at the top when iOffs is 0.
            ' With iOffs = 1, bit 0 of arr600E(17) is the fire alarm and bit 1 is manual release,
            ' each a plain single bit.
            If iOffs = 1 Then
                '*** Firealarm Byte 600E(17) ***

                If (arr600E(17) >> 0 And MASK_BIT) = 0 Then
                    pFireAlarm = False
                Else
                    pFireAlarm = True
                End If

                '*** Manual release byte 600E(17) ***

                If (arr600E(17) >> 1 And MASK_BIT) = 0 Then
                    pManualRelease = False
                Else
                    pManualRelease = True
                End If
            End If

            '*** Internal Module Missing byte 600E (17): Bit 3 ***

            If (arr600E(17) >> 3 And MASK_BIT) = 0 Then
                ' Read regardless of iOffs, so arr600E(17) must exist even when iOffs is 0. Bits
                ' 2, 4 and 5 of this byte are not read.
                pInternalModuleMissing = False
            Else
                pInternalModuleMissing = True
            End If

            '*** Temperature faults byte 600E (17): Bit 6, Bit 7 ***

            If (arr600E(17) >> 6 And MASK_BIT) = 0 Then
                ' Bit 6 goes to index 4 and bit 7 to index 3, the same reversed layout as the
                ' temperature alarms in arr600E(2).
                pTemperatureFault(4) = False
            Else
                pTemperatureFault(4) = True
            End If
            If (arr600E(17) >> 7 And MASK_BIT) = 0 Then
                pTemperatureFault(3) = False
            Else
                pTemperatureFault(3) = True
            End If

            '*********************************
            '*** Get faults ext modules ***
            '*********************************

            i = 5
            ' Runs for i = 5 to 14, so arr602F needs at least 15 elements, and bytes 0-4 are
            ' ignored. Byte i fills index i - 5. For example, arr602F(7) = &H81 marks module 2
            ' with a common fault (bit 0) and a program error (bit 7).
            Do
                If (arr602F(i) >> 0 And MASK_BIT) = 0 Then
                    pExtCommonFault((i - 5)) = False
                Else
                    pExtCommonFault((i - 5)) = True
                End If
                If (arr602F(i) >> 1 And MASK_BIT) = 0 Then
                    pExtFaultManualRelease((i - 5)) = False
                Else
                    pExtFaultManualRelease((i - 5)) = True
                End If
                If (arr602F(i) >> 2 And MASK_BIT) = 0 Then
                    pExtFaultIgnitionLine((i - 5)) = False
                Else
                    pExtFaultIgnitionLine((i - 5)) = True
                End If
                If (arr602F(i) >> 3 And MASK_BIT) = 0 Then
                    pExtFaultShutDown((i - 5)) = False
                Else
                    pExtFaultShutDown((i - 5)) = True
                End If
                If (arr602F(i) >> 4 And MASK_BIT) = 0 Then
                    pExtActuatorVoltageTooLow((i - 5)) = False
                Else
                    pExtActuatorVoltageTooLow((i - 5)) = True
                End If
                If (arr602F(i) >> 5 And MASK_BIT) = 0 Then
                    pExtSupplyVoltageTooLow((i - 5)) = False
                Else
                    pExtSupplyVoltageTooLow((i - 5)) = True
                End If
                If (arr602F(i) >> 6 And MASK_BIT) = 0 Then
                    pExtPressureLoss((i - 5)) = False
                Else
                    pExtPressureLoss((i - 5)) = True
                End If
                If (arr602F(i) >> 7 And MASK_BIT) = 0 Then
                    pExtProgramError((i - 5)) = False
                Else
                    pExtProgramError((i - 5)) = True
                End If
                i = i + 1
            Loop While i <= 14

            '*************************************
            '*** Get displays ext modules low ***
            '*************************************

            i = 0
            ' Steps i through 0, 2, ..., 18, which is ten pairs, reading arr6030(i) and arr6030(i
            ' + 1). arr6030 therefore needs at least 20 bytes. Because i is always even, i / 2 is
            ' an exact Double that CInt turns into the module index 0-9.
            Do
                ' Bits 3-2, 5-4 and 7-6 of the even byte are two-bit fields that count only when
                ' the value is 3. For example, arr6030(0) = &H3C: (&H3C >> 2) And 3 = 3, so the
                ' display fault is True, and (&H3C >> 4) And 3 = 3, so blocked is True. The
                ' released field (bits 7-6) is 0, so it is False.
                If (arr6030(i) >> 2 And MASK_TWOBITS) <> 3 Then
                    pExtDisplayFault(CInt(i / 2)) = False
                Else
                    pExtDisplayFault(CInt(i / 2)) = True
                End If

                If (arr6030(i) >> 4 And MASK_TWOBITS) <> 3 Then
                    pExtDisplayBlocked(CInt(i / 2)) = False
                Else
                    pExtDisplayBlocked(CInt(i / 2)) = True
                End If

                If (arr6030(i) >> 6 And MASK_TWOBITS) <> 3 Then
                    pExtDisplayReleased(CInt(i / 2)) = False
                Else
                    pExtDisplayReleased(CInt(i / 2)) = True
                End If

                ' In the odd byte of each pair, bits 1-0 form the manual-release field (active
                ' only at 3), and bits 2-5 are single flags. Bits 0-1 of the even byte and bits
                ' 6-7 of the odd byte are not read.
                If (arr6030((i + 1)) >> 0 And MASK_TWOBITS) <> 3 Then
                    pExtDisplayManualReleased(CInt(i / 2)) = False
                Else
                    pExtDisplayManualReleased(CInt(i / 2)) = True
                End If

                ' Single-bit flags. For example, arr6030(1) = &H07 sets manual released from bits
                ' 1-0 (value 3) and online from bit 2, and clears ignition, shutdown and door
                ' switch.
                If (arr6030((i + 1)) >> 2 And MASK_BIT) = 0 Then
                    pExtDisplayOnline(CInt(i / 2)) = False
                Else
                    pExtDisplayOnline(CInt(i / 2)) = True
                End If

                If (arr6030((i + 1)) >> 3 And MASK_BIT) = 0 Then
                    pExtDisplayIgnitionActive(CInt(i / 2)) = False
                Else
                    pExtDisplayIgnitionActive(CInt(i / 2)) = True
                End If

                If (arr6030((i + 1)) >> 4 And MASK_BIT) = 0 Then
                    pExtDisplayShutdownActive(CInt(i / 2)) = False
                Else
                    pExtDisplayShutdownActive(CInt(i / 2)) = True
                End If

                If (arr6030((i + 1)) >> 5 And MASK_BIT) = 0 Then
                    pExtDisplayDoorSwitch(CInt(i / 2)) = False
                Else
                    pExtDisplayDoorSwitch(CInt(i / 2)) = True
                End If

                ' Advances by one byte pair per module. The post-test stops once i passes 18, so
                ' the last pair read is arr6030(18) and arr6030(19).
                i = i + 2
            Loop While i <= 18

            ' The function returns Object, so the caller receives a boxed Boolean: True only when
            ' every step above ran without throwing.
            SetClassObjects = True
        Catch exc As Exception
            ' On any exception the function returns False without rolling back. Fields written
            ' before the failing index keep their new values, so callers should treat the whole
            ' set as unreliable after a False result.
            SetClassObjects = False
        End Try
    End Function

    '****************************************************************************************
    '*** The property RestartClass indicates if the main form class arrays need to be   *** 
    '*** reinitialized.                                                                  *** 
    '****************************************************************************************

    Friend Property RestartClass() As Boolean
        Get
            ' A plain flag that only callers set and read. SetClassObjects never changes it, so it
            ' stays False until a caller assigns it.
            Return mblnRestartClass
        End Get
        Set(ByVal Value As Boolean)
            mblnRestartClass = Value
        End Set
    End Property

End Class
