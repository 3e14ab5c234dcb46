''' <summary>
''' Decodes raw status bytes from a device into named Boolean flags and keeps them, together with
''' two serial strings, for other code to read through Friend properties. SetClassObjects fills
''' them: it stores the device serial string, then unpacks one process byte and the two-byte groups
''' labelled 601A and 601D bit by bit, most significant bit first. After the 601A flags are set, it
''' derives one detector-failure flag from eight of them. The fields persist between calls, so each
''' call overwrites the previous snapshot, and a call that fails partway can leave a mix of new and
''' old values.
''' </summary>
Public Class clsTMS

#Region "Variables"
    'Masking Bytes use to extract single Bits
    Const MASK_BIT As Byte = &H1
    Const MASK_TWOBITS As Byte = &H3

    'Bytes for the First Communication
    Private mstrSerialDev As String = ""
    ''' <summary>
    ''' Starts empty. SetClassObjects fills only the device serial, so this value changes only
    ''' through the pSerialEve setter.
    ''' </summary>
    Private mstrSerialEve As String = ""

    ''' <summary>
    ''' All flags are False until the first SetClassObjects call reaches the bit that sets them.
    ''' </summary>
    Private mblnFireAlarm As Boolean
    Private mblnActionAlarm As Boolean
    Private mblnFault As Boolean
    ''' <summary>
    ''' Declared with upper bound 4, so it holds five entries, indices 0 to 4. They come from bits 4
    ''' down to 0 of the process byte.
    ''' </summary>
    Private mblnFirePlace(4) As Boolean
    ''' <summary>
    ''' This field and the others down to mErrorInAirflowMeasure come from the two 601A bytes. The
    ''' four airflow-limit flags are bits 3 to 0 of the first byte.
    ''' </summary>
    Private mAirflowTooLarge As Boolean
    Private mAirflowTooSmall As Boolean
    Private mAirflowTooLargeDyn As Boolean
    Private mAirflowTooSmallDyn As Boolean
    Private mLightPowerFallen As Boolean
    Private mChamberDirty As Boolean
    Private mErrorInAirflowControlModule As Boolean
    Private mAirflowInitAborted As Boolean
    Private mProgramError As Boolean
    Private mBusError As Boolean
    Private mProgramMemoryError As Boolean
    Private mProgramDataError As Boolean
    Private mErrorInFanControl As Boolean
    Private mErrorInTemperatureMeasure As Boolean
    Private mErrorInSmokeMeasure As Boolean
    Private mErrorInAirflowMeasure As Boolean
    ''' <summary>
    ''' From here to mRoomIdentIsRunning the flags come from the two 601D bytes.
    ''' </summary>
    Private mAirflowInit As Boolean
    Private mStartUpState As Boolean
    Private mPowerSavingActive As Boolean
    Private mRedundantFanActive As Boolean
    Private mWrongSensitivity As Boolean
    Private mBusReady As Boolean
    Private mRoomIdentAtPreAlarmFailed As Boolean
    Private mErrorInTimerModule As Boolean
    Private mTemperatureTooHigh As Boolean
    Private mTemperatureTooLow As Boolean
    Private mRoomIdentLearningState As Boolean
    Private mRoomIdentIsRunning As Boolean
    ''' <summary>
    ''' Not read from any bit. It is the OR of eight 601A flags, computed in SetClassObjects.
    ''' </summary>
    Private mDetectorFailure As Boolean

    ''' <summary>
    ''' No code in this class reads or sets this flag except the RestartClass property, so its
    ''' meaning lies with the callers.
    ''' </summary>
    Private mblnRestartClass As Boolean
#End Region

#Region "Properties"

    ''' <summary>
    ''' SetClassObjects writes this from its str6001 argument before decoding any bytes.
    ''' </summary>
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

    Friend Property pFireAlarm() As Boolean
        Get
            Return mblnFireAlarm
        End Get
        Set(ByVal Value As Boolean)
            mblnFireAlarm = Value
        End Set
    End Property

    Friend Property pActionAlarm() As Boolean
        Get
            Return mblnActionAlarm
        End Get
        Set(ByVal Value As Boolean)
            mblnActionAlarm = Value
        End Set
    End Property

    Friend Property pFault() As Boolean
        Get
            Return mblnFault
        End Get
        Set(ByVal Value As Boolean)
            mblnFault = Value
        End Set
    End Property

    ''' <summary>
    ''' Arrays are reference types, so the getter hands out the live field array and the setter
    ''' stores the caller's array itself. SetClassObjects writes elements through the getter, so it
    ''' assumes this array has at least five entries and is not Nothing.
    ''' </summary>
    Friend Property pFirePlace() As Boolean()
        Get
            Return mblnFirePlace
        End Get
        Set(ByVal Value As Boolean())
            mblnFirePlace = Value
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
    Friend Property pAirflowTooSmall() As Boolean
        Get
            Return mAirflowTooSmall
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooSmall = Value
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
    Friend Property pAirflowTooSmallDyn() As Boolean
        Get
            Return mAirflowTooSmallDyn
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooSmallDyn = Value
        End Set
    End Property
    Friend Property pLightPowerFallen() As Boolean
        Get
            Return mLightPowerFallen
        End Get
        Set(ByVal Value As Boolean)
            mLightPowerFallen = Value
        End Set
    End Property
    Friend Property pChamberDirty() As Boolean
        Get
            Return mChamberDirty
        End Get
        Set(ByVal Value As Boolean)
            mChamberDirty = Value
        End Set
    End Property
    Friend Property pErrorInAirflowControlModule() As Boolean
        Get
            Return mErrorInAirflowControlModule
        End Get
        Set(ByVal Value As Boolean)
            mErrorInAirflowControlModule = Value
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
    Friend Property pProgramError() As Boolean
        Get
            Return mProgramError
        End Get
        Set(ByVal Value As Boolean)
            mProgramError = Value
        End Set
    End Property
    Friend Property pBusError() As Boolean
        Get
            Return mBusError
        End Get
        Set(ByVal Value As Boolean)
            mBusError = Value
        End Set
    End Property
    Friend Property pProgramMemoryError() As Boolean
        Get
            Return mProgramMemoryError
        End Get
        Set(ByVal Value As Boolean)
            mProgramMemoryError = Value
        End Set
    End Property
    Friend Property pProgramDataError() As Boolean
        Get
            Return mProgramDataError
        End Get
        Set(ByVal Value As Boolean)
            mProgramDataError = Value
        End Set
    End Property
    Friend Property pErrorInFanControl() As Boolean
        Get
            Return mErrorInFanControl
        End Get
        Set(ByVal Value As Boolean)
            mErrorInFanControl = Value
        End Set
    End Property
    Friend Property pErrorInTemperatureMeasure() As Boolean
        Get
            Return mErrorInTemperatureMeasure
        End Get
        Set(ByVal Value As Boolean)
            mErrorInTemperatureMeasure = Value
        End Set
    End Property
    Friend Property pErrorInSmokeMeasure() As Boolean
        Get
            Return mErrorInSmokeMeasure
        End Get
        Set(ByVal Value As Boolean)
            mErrorInSmokeMeasure = Value
        End Set
    End Property
    Friend Property pErrorInAirflowMeasure() As Boolean
        Get
            Return mErrorInAirflowMeasure
        End Get
        Set(ByVal Value As Boolean)
            mErrorInAirflowMeasure = Value
        End Set
    End Property
    Friend Property pAirflowInit() As Boolean
        Get
            Return mAirflowInit
        End Get
        Set(ByVal Value As Boolean)
            mAirflowInit = Value
        End Set
    End Property
    Friend Property pStartUpState() As Boolean
        Get
            Return mStartUpState
        End Get
        Set(ByVal Value As Boolean)
            mStartUpState = Value
        End Set
    End Property
    Friend Property pPowerSavingActive() As Boolean
        Get
            Return mPowerSavingActive
        End Get
        Set(ByVal Value As Boolean)
            mPowerSavingActive = Value
        End Set
    End Property
    Friend Property pRedundantFanActive() As Boolean
        Get
            Return mRedundantFanActive
        End Get
        Set(ByVal Value As Boolean)
            mRedundantFanActive = Value
        End Set
    End Property
    Friend Property pWrongSensitivity() As Boolean
        Get
            Return mWrongSensitivity
        End Get
        Set(ByVal Value As Boolean)
            mWrongSensitivity = Value
        End Set
    End Property
    Friend Property pBusReady() As Boolean
        Get
            Return mBusReady
        End Get
        Set(ByVal Value As Boolean)
            mBusReady = Value
        End Set
    End Property
    Friend Property pRoomIdentAtPreAlarmFailed() As Boolean
        Get
            Return mRoomIdentAtPreAlarmFailed
        End Get
        Set(ByVal Value As Boolean)
            mRoomIdentAtPreAlarmFailed = Value
        End Set
    End Property
    Friend Property pErrorInTimerModule() As Boolean
        Get
            Return mErrorInTimerModule
        End Get
        Set(ByVal Value As Boolean)
            mErrorInTimerModule = Value
        End Set
    End Property
    Friend Property pTemperatureTooHigh() As Boolean
        Get
            Return mTemperatureTooHigh
        End Get
        Set(ByVal Value As Boolean)
            mTemperatureTooHigh = Value
        End Set
    End Property
    Friend Property pTemperatureTooLow() As Boolean
        Get
            Return mTemperatureTooLow
        End Get
        Set(ByVal Value As Boolean)
            mTemperatureTooLow = Value
        End Set
    End Property
    Friend Property pRoomIdentLearningState() As Boolean
        Get
            Return mRoomIdentLearningState
        End Get
        Set(ByVal Value As Boolean)
            mRoomIdentLearningState = Value
        End Set
    End Property
    Friend Property pRoomIdentIsRunning() As Boolean
        Get
            Return mRoomIdentIsRunning
        End Get
        Set(ByVal Value As Boolean)
            mRoomIdentIsRunning = Value
        End Set
    End Property
    Friend Property pDetectorFailure() As Boolean
        Get
            Return mDetectorFailure
        End Get
        Set(ByVal Value As Boolean)
            mDetectorFailure = Value
        End Set
    End Property

#End Region

#Region "Procedures"


    ''' <summary>
    ''' Preconditions: aProcess needs at least one element, and arr601A and arr601D at least two
    ''' each. The result is True only when every flag was written. Reading stops at the first
    ''' failure, and False is returned.
    ''' </summary>
    Friend Function SetClassObjects(ByVal aProcess() As Byte, _
                                        ByVal str6001 As String, _
                                        ByVal arr6018() As Byte, _
                                        ByVal byt6019 As Byte, _
                                        ByVal arr601A() As Byte, _
                                        ByVal arr601D() As Byte)

        Dim blnDetectFail As Boolean


        ' A short or Nothing array raises an exception that is caught below. Properties assigned
        ' before that point keep their new values, while the rest keep the values from the
        ' previous call.
        Try

            ' The serial is stored first, so it updates even when the byte decoding then fails.
            pSerialDev = str6001

            'Converting the Byte Value to a Boolean Value
            'Case convert: 0 = false ; 1 = true
            If ((aProcess(0) >> 7) And MASK_BIT) = 0 Then
                pFireAlarm = False
            Else
                pFireAlarm = True
            End If
            ' Each test shifts the wanted bit down to position 0 and masks off the rest, leaving 0
            ' or 1. For example, aProcess(0) = &HA1 (1010 0001) gives FireAlarm True, ActionAlarm
            ' False and Fault True. It also gives FirePlace(0) to FirePlace(3) False and
            ' FirePlace(4) True.
            If ((aProcess(0) >> 6) And MASK_BIT) = 0 Then
                pActionAlarm = False
            Else
                pActionAlarm = True
            End If
            If ((aProcess(0) >> 5) And MASK_BIT) = 0 Then
                pFault = False
            Else
                pFault = True
            End If

            ' Write FirePlace - Boolean
            If ((aProcess(0) >> 4) And MASK_BIT) = 0 Then
                ' pFirePlace(0) calls the getter and writes into the returned field array, so the
                ' element changes in place without the setter running.
                pFirePlace(0) = False
            Else
                pFirePlace(0) = True
            End If
            If ((aProcess(0) >> 3) And MASK_BIT) = 0 Then
                pFirePlace(1) = False
            Else
                pFirePlace(1) = True
            End If
            If ((aProcess(0) >> 2) And MASK_BIT) = 0 Then
                pFirePlace(2) = False
            Else
                pFirePlace(2) = True
            End If
            If ((aProcess(0) >> 1) And MASK_BIT) = 0 Then
                pFirePlace(3) = False
            Else
                pFirePlace(3) = True
            End If

            If ((aProcess(0) >> 0) And MASK_BIT) = 0 Then
                pFirePlace(4) = False
            Else
                pFirePlace(4) = True
            End If

            'Register 601A
            'Converting the Byte Value to a Boolean Value
            'Case convert: 0 = false ; 1 = true
            If ((arr601A(0) >> 7) And MASK_BIT) = 0 Then
                pLightPowerFallen = False
            Else
                pLightPowerFallen = True
            End If
            ' For example, arr601A(0) = &H4C (0100 1100) sets ChamberDirty, AirflowTooLarge and
            ' AirflowTooSmall. It clears LightPowerFallen, ErrorInAirflowControlModule,
            ' AirflowInitAborted and both dynamic airflow flags.
            If ((arr601A(0) >> 6) And MASK_BIT) = 0 Then
                pChamberDirty = False
            Else
                pChamberDirty = True
            End If
            If ((arr601A(0) >> 5) And MASK_BIT) = 0 Then
                pErrorInAirflowControlModule = False
            Else
                pErrorInAirflowControlModule = True
            End If
            If ((arr601A(0) >> 4) And MASK_BIT) = 0 Then
                pAirflowInitAborted = False
            Else
                pAirflowInitAborted = True
            End If
            If ((arr601A(0) >> 3) And MASK_BIT) = 0 Then
                pAirflowTooLarge = False
            Else
                pAirflowTooLarge = True
            End If
            If ((arr601A(0) >> 2) And MASK_BIT) = 0 Then
                pAirflowTooSmall = False
            Else
                pAirflowTooSmall = True
            End If
            If ((arr601A(0) >> 1) And MASK_BIT) = 0 Then
                pAirflowTooLargeDyn = False
            Else
                pAirflowTooLargeDyn = True
            End If
            If ((arr601A(0) >> 0) And MASK_BIT) = 0 Then
                pAirflowTooSmallDyn = False
            Else
                pAirflowTooSmallDyn = True
            End If
            'Register 601A + 1
            'Converting the Byte Value to a Boolean Value
            'Case convert: 0 = false ; 1 = true
            If ((arr601A(1) >> 7) And MASK_BIT) = 0 Then
                pProgramError = False
            Else
                pProgramError = True
            End If
            ' The second 601A byte maps bit 7 to ProgramError and bit 6 to BusError. Bits 5 to 0
            ' are the memory, data, fan, temperature, smoke and airflow measurement errors.
            If ((arr601A(1) >> 6) And MASK_BIT) = 0 Then
                pBusError = False
            Else
                pBusError = True
            End If
            If ((arr601A(1) >> 5) And MASK_BIT) = 0 Then
                pProgramMemoryError = False
            Else
                pProgramMemoryError = True
            End If
            If ((arr601A(1) >> 4) And MASK_BIT) = 0 Then
                pProgramDataError = False
            Else
                pProgramDataError = True
            End If
            If ((arr601A(1) >> 3) And MASK_BIT) = 0 Then
                pErrorInFanControl = False
            Else
                pErrorInFanControl = True
            End If
            If ((arr601A(1) >> 2) And MASK_BIT) = 0 Then
                pErrorInTemperatureMeasure = False
            Else
                pErrorInTemperatureMeasure = True
            End If
            If ((arr601A(1) >> 1) And MASK_BIT) = 0 Then
                pErrorInSmokeMeasure = False
            Else
                pErrorInSmokeMeasure = True
            End If
            If ((arr601A(1) >> 0) And MASK_BIT) = 0 Then
                pErrorInAirflowMeasure = False
            Else
                pErrorInAirflowMeasure = True
            End If

            'Detector Failure

            blnDetectFail = False
            ' The OR includes light power, the airflow control module and six of the eight
            ' second-byte errors. ProgramError and BusError are left out, as are ChamberDirty,
            ' AirflowInitAborted and the four airflow-limit flags.
            If pLightPowerFallen = True Then blnDetectFail = True
            If pErrorInAirflowControlModule = True Then blnDetectFail = True
            If pProgramMemoryError = True Then blnDetectFail = True
            If pProgramDataError = True Then blnDetectFail = True
            If pErrorInFanControl = True Then blnDetectFail = True
            If pErrorInTemperatureMeasure = True Then blnDetectFail = True
            If pErrorInSmokeMeasure = True Then blnDetectFail = True
            If pErrorInAirflowMeasure = True Then blnDetectFail = True
            ' This reads the properties just set, so it must stay after the 601A decoding; moved
            ' earlier, it would combine the previous call's values. For example, arr601A = {&H40,
            ' &HC0} sets only ChamberDirty, ProgramError and BusError, so DetectorFailure is
            ' False. With arr601A(1) = &H01 it becomes True through ErrorInAirflowMeasure.
            pDetectorFailure = blnDetectFail

            'Registers: 601D & 601D+1
            'Converting the Byte Value to a Boolean Value
            'Case convert: 0 = false ; 1 = true
            If ((arr601D(0) >> 7) And MASK_BIT) = 0 Then
                pAirflowInit = False
            Else
                pAirflowInit = True
            End If
            ' Only bits 7 to 4 of arr601D(0) are tested, so its low four bits never affect any
            ' flag.
            If ((arr601D(0) >> 6) And MASK_BIT) = 0 Then
                pStartUpState = False
            Else
                pStartUpState = True
            End If
            If ((arr601D(0) >> 5) And MASK_BIT) = 0 Then
                pPowerSavingActive = False
            Else
                pPowerSavingActive = True
            End If
            If ((arr601D(0) >> 4) And MASK_BIT) = 0 Then
                pRedundantFanActive = False
            Else
                pRedundantFanActive = True
            End If
            ' All eight bits of the second 601D byte are used, from WrongSensitivity at bit 7 down
            ' to RoomIdentIsRunning at bit 0. For example, &H0C sets only TemperatureTooHigh and
            ' TemperatureTooLow.
            If ((arr601D(1) >> 7) And MASK_BIT) = 0 Then
                pWrongSensitivity = False
            Else
                pWrongSensitivity = True
            End If
            If ((arr601D(1) >> 6) And MASK_BIT) = 0 Then
                pBusReady = False
            Else
                pBusReady = True
            End If
            If ((arr601D(1) >> 5) And MASK_BIT) = 0 Then
                pRoomIdentAtPreAlarmFailed = False
            Else
                pRoomIdentAtPreAlarmFailed = True
            End If
            If ((arr601D(1) >> 4) And MASK_BIT) = 0 Then
                pErrorInTimerModule = False
            Else
                pErrorInTimerModule = True
            End If
            If ((arr601D(1) >> 3) And MASK_BIT) = 0 Then
                pTemperatureTooHigh = False
            Else
                pTemperatureTooHigh = True
            End If
            If ((arr601D(1) >> 2) And MASK_BIT) = 0 Then
                pTemperatureTooLow = False
            Else
                pTemperatureTooLow = True
            End If
            If ((arr601D(1) >> 1) And MASK_BIT) = 0 Then
                pRoomIdentLearningState = False
            Else
                pRoomIdentLearningState = True
            End If
            If ((arr601D(1) >> 0) And MASK_BIT) = 0 Then
                pRoomIdentIsRunning = False
            Else
                pRoomIdentIsRunning = True
            End If


            ' This is reached only after every flag, including DetectorFailure, holds values from
            ' this call's bytes.
            Return True
        Catch ex As Exception
            ' A False result does not roll back anything. Callers cannot tell which flags are
            ' fresh, so they should treat the whole snapshot as unreliable.
            Return False
        End Try

    End Function
#End Region
    ''' <summary>
    ''' Holds a flag for callers. Nothing in SetClassObjects reads or changes it, so decoding never
    ''' resets it.
    ''' </summary>
    Friend Property RestartClass() As Boolean
        Get
            Return mblnRestartClass
        End Get
        Set(ByVal Value As Boolean)
            mblnRestartClass = Value
        End Set
    End Property

End Class
