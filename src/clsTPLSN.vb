Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.IO.Ports

''' <summary>
''' Flat holder for one interface unit's status. SetClassObjects rewrites every flag and both
''' detector serials from raw bytes. The setters store values as given with no checks, so any caller
''' can change a flag between decodes.
''' </summary>
Public Class clsTPLSN

#Region "Vars"

    ''' <summary>
    ''' Mask for the lowest bit. Each flag is read by shifting its bit down to position 0 and ANDing
    ''' with this, so the result is always 0 or 1.
    ''' </summary>
    Private Const MASK_BIT As Byte = 1

#End Region

#Region "Color definition"

#End Region

#Region "Class Properties (pData from class)"
    ''' <summary>
    ''' Raw count copied from the device byte with no range check. Only detector 1 and detector 2
    ''' have fields here, so a count above 2 has no matching flags.
    ''' </summary>
    Friend Property pNumberOfDetectors() As Byte
        Get
            Return mNumberOfDetectors
        End Get
        Set(ByVal value As Byte)
            mNumberOfDetectors = value
        End Set
    End Property
    ''' <summary>
    ''' Holds 0 until SetClassObjects copies byt6004 into it or a caller sets the property. Nothing
    ''' in this class derives the count from the flag bytes, so it can disagree with which detector
    ''' flags are set.
    ''' </summary>
    Dim mNumberOfDetectors As Byte

    ''' <summary>
    ''' SetClassObjects never assigns this serial. It keeps its empty start value or whatever a
    ''' caller last set through this property, and a decode does not clear it.
    ''' </summary>
    Friend Property pSerialDev() As String
        Get
            Return mstrSerialDev
        End Get
        Set(ByVal value As String)
            mstrSerialDev = value
        End Set
    End Property
    ''' <summary>
    ''' Serial fields start as an empty string so they can be read before the first decode, but the
    ''' setters accept Nothing.
    ''' </summary>
    Dim mstrSerialDev As String = ""

    ''' <summary>
    ''' Like pSerialDev, this serial is outside the decode. Only this setter changes it, so its
    ''' value survives every call to SetClassObjects.
    ''' </summary>
    Friend Property pSerialEve() As String
        Get
            Return mstrSerialEve
        End Get
        Set(ByVal value As String)
            mstrSerialEve = value
        End Set
    End Property
    Dim mstrSerialEve As String = ""

    ''' <summary>
    ''' Overwritten with str600B at the start of each SetClassObjects call, before any byte is
    ''' indexed. It is replaced even when that call later returns False.
    ''' </summary>
    Friend Property pSerialDet1() As String
        Get
            Return mstrSerialDet1
        End Get
        Set(ByVal value As String)
            mstrSerialDet1 = value
        End Set
    End Property
    Dim mstrSerialDet1 As String = ""

    ''' <summary>
    ''' Overwritten with str6019 in the same first step as pSerialDet1. A Nothing argument is stored
    ''' as Nothing and replaces the empty start value.
    ''' </summary>
    Friend Property pSerialDet2() As String
        Get
            Return mstrSerialDet2
        End Get
        Set(ByVal value As String)
            mstrSerialDet2 = value
        End Set
    End Property
    Dim mstrSerialDet2 As String = ""

    ''' <summary>
    ''' Comes from bit 7 of aProcess(0), the highest bit. It is True exactly when that bit is 1 in
    ''' the last decode that reached it.
    ''' </summary>
    Friend Property pFireAlarmRelay1() As Boolean
        Get
            Return mblnFireAlarmRelay1
        End Get
        Set(ByVal value As Boolean)
            mblnFireAlarmRelay1 = value
        End Set
    End Property
    Dim mblnFireAlarmRelay1 As Boolean

    Friend Property pActionAlarmRelay1() As Boolean
        Get
            Return mblnActionAlarmRelay1
        End Get
        Set(ByVal value As Boolean)
            mblnActionAlarmRelay1 = value
        End Set
    End Property
    Dim mblnActionAlarmRelay1 As Boolean

    Friend Property pInfoAlarmRelay1() As Boolean
        Get
            Return mblnInfoAlarmRelay1
        End Get
        Set(ByVal value As Boolean)
            mblnInfoAlarmRelay1 = value
        End Set
    End Property
    Dim mblnInfoAlarmRelay1 As Boolean

    ''' <summary>
    ''' Comes from bit 4 of aProcess(0), the top bit of the relay 2 group.
    ''' </summary>
    Friend Property pFireAlarmRelay2() As Boolean
        Get
            Return mblnFireAlarmRelay2
        End Get
        Set(ByVal value As Boolean)
            mblnFireAlarmRelay2 = value
        End Set
    End Property
    Dim mblnFireAlarmRelay2 As Boolean

    Friend Property pActionAlarmRelay2() As Boolean
        Get
            Return mblnActionAlarmRelay2
        End Get
        Set(ByVal value As Boolean)
            mblnActionAlarmRelay2 = value
        End Set
    End Property
    Dim mblnActionAlarmRelay2 As Boolean

    Friend Property pInfoAlarmRelay2() As Boolean
        Get
            Return mblnInfoAlarmRelay2
        End Get
        Set(ByVal value As Boolean)
            mblnInfoAlarmRelay2 = value
        End Set
    End Property
    Dim mblnInfoAlarmRelay2 As Boolean

    ''' <summary>
    ''' Comes from bit 1 of aProcess(0). It is one flag for the whole unit rather than one per
    ''' detector.
    ''' </summary>
    Friend Property pFaultRelay() As Boolean
        Get
            Return mblnFaultRelay
        End Get
        Set(ByVal value As Boolean)
            mblnFaultRelay = value
        End Set
    End Property
    Dim mblnFaultRelay As Boolean

    ''' <summary>
    ''' Comes from bit 5 of arr6008(0). Its partner pAirflowTooSmall1 is bit 4, so each detector's
    ''' airflow pair sits in adjacent bits with the small flag in the lower bit.
    ''' </summary>
    Friend Property pAirflowTooLarge1() As Boolean
        Get
            Return mAirflowTooLarge1
        End Get
        Set(ByVal value As Boolean)
            mAirflowTooLarge1 = value
        End Set
    End Property
    Dim mAirflowTooLarge1 As Boolean

    Friend Property pAirflowTooSmall1() As Boolean
        Get
            Return mAirflowTooSmall1
        End Get
        Set(ByVal value As Boolean)
            mAirflowTooSmall1 = value
        End Set
    End Property
    Dim mAirflowTooSmall1 As Boolean

    ''' <summary>
    ''' Comes from bit 7 of arr6008(0) and is paired with pAirflowTooSmall2 at bit 6. Detector 2's
    ''' pair sits above detector 1's.
    ''' </summary>
    Friend Property pAirflowTooLarge2() As Boolean
        Get
            Return mAirflowTooLarge2
        End Get
        Set(ByVal value As Boolean)
            mAirflowTooLarge2 = value
        End Set
    End Property
    Dim mAirflowTooLarge2 As Boolean

    Friend Property pAirflowTooSmall2() As Boolean
        Get
            Return mAirflowTooSmall2
        End Get
        Set(ByVal value As Boolean)
            mAirflowTooSmall2 = value
        End Set
    End Property
    Dim mAirflowTooSmall2 As Boolean

    ''' <summary>
    ''' Comes from bit 3 of arr6008(1). It is set independently of the per-detector fault flags, and
    ''' nothing here combines them.
    ''' </summary>
    Friend Property pCollectiveFault() As Boolean
        Get
            Return mCollectiveFault
        End Get
        Set(ByVal value As Boolean)
            mCollectiveFault = value
        End Set
    End Property
    Dim mCollectiveFault As Boolean

    Friend Property pCommunicationError() As Boolean
        Get
            Return mCommunicationError
        End Get
        Set(ByVal value As Boolean)
            mCommunicationError = value
        End Set
    End Property
    Dim mCommunicationError As Boolean

    ''' <summary>
    ''' Comes from bit 0 of arr6008(1). pCommunicationErrorDet2 is bit 1 and the unit-wide
    ''' pCommunicationError is bit 2, so each flag reflects its own bit only.
    ''' </summary>
    Friend Property pCommunicationErrorDet1() As Boolean
        Get
            Return mCommunicationErrorDet1
        End Get
        Set(ByVal value As Boolean)
            mCommunicationErrorDet1 = value
        End Set
    End Property
    Dim mCommunicationErrorDet1 As Boolean

    Friend Property pCommunicationErrorDet2() As Boolean
        Get
            Return mCommunicationErrorDet2
        End Get
        Set(ByVal value As Boolean)
            mCommunicationErrorDet2 = value
        End Set
    End Property
    Dim mCommunicationErrorDet2 As Boolean

    ''' <summary>
    ''' Comes from bit 0 of arr6016(1). Detector 2 reads the same bit position from arr6024(1), so
    ''' the two per-detector arrays share one bit layout in their second byte.
    ''' </summary>
    Friend Property pDetectorDefective1() As Boolean
        Get
            Return mDetectorDefective1
        End Get
        Set(ByVal value As Boolean)
            mDetectorDefective1 = value
        End Set
    End Property
    Dim mDetectorDefective1 As Boolean

    Friend Property pDetectorDefective2() As Boolean
        Get
            Return mDetectorDefective2
        End Get
        Set(ByVal value As Boolean)
            mDetectorDefective2 = value
        End Set
    End Property
    Dim mDetectorDefective2 As Boolean

    Friend Property pProgramFault1() As Boolean
        Get
            Return mProgramFault1
        End Get
        Set(ByVal value As Boolean)
            mProgramFault1 = value
        End Set
    End Property
    Dim mProgramFault1 As Boolean

    Friend Property pProgramFault2() As Boolean
        Get
            Return mProgramFault2
        End Get
        Set(ByVal value As Boolean)
            mProgramFault2 = value
        End Set
    End Property
    Dim mProgramFault2 As Boolean

    ''' <summary>
    ''' Comes from bit 2 of arr6016(1). The pressure flag uses bit 3 and the airflow limit flag bit
    ''' 4, and detector 2 uses the same positions in arr6024(1).
    ''' </summary>
    Friend Property pDetectorDusty1() As Boolean
        Get
            Return mDetectorDusty1
        End Get
        Set(ByVal value As Boolean)
            mDetectorDusty1 = value
        End Set
    End Property
    Dim mDetectorDusty1 As Boolean

    Friend Property pDetectorDusty2() As Boolean
        Get
            Return mDetectorDusty2
        End Get
        Set(ByVal value As Boolean)
            mDetectorDusty2 = value
        End Set
    End Property
    Dim mDetectorDusty2 As Boolean

    Friend Property pPressurePoti1() As Boolean
        Get
            Return mPressurePoti1
        End Get
        Set(ByVal value As Boolean)
            mPressurePoti1 = value
        End Set
    End Property
    Dim mPressurePoti1 As Boolean

    Friend Property pPressurePoti2() As Boolean
        Get
            Return mPressurePoti2
        End Get
        Set(ByVal value As Boolean)
            mPressurePoti2 = value
        End Set
    End Property
    Dim mPressurePoti2 As Boolean

    Friend Property pAirflowLimit1() As Boolean
        Get
            Return mAirflowLimit1
        End Get
        Set(ByVal value As Boolean)
            mAirflowLimit1 = value
        End Set
    End Property
    Dim mAirflowLimit1 As Boolean

    Friend Property pAirflowLimit2() As Boolean
        Get
            Return mAirflowLimit2
        End Get
        Set(ByVal value As Boolean)
            mAirflowLimit2 = value
        End Set
    End Property
    Dim mAirflowLimit2 As Boolean

    Friend Property pAirflowInit1() As Boolean
        Get
            Return mAirflowInit1
        End Get
        Set(ByVal value As Boolean)
            mAirflowInit1 = value
        End Set
    End Property
    Dim mAirflowInit1 As Boolean

    Friend Property pAirflowInit2() As Boolean
        Get
            Return mAirflowInit2
        End Get
        Set(ByVal value As Boolean)
            mAirflowInit2 = value
        End Set
    End Property
    Dim mAirflowInit2 As Boolean

    ''' <summary>
    ''' Comes from bit 0 of aProcess(0), the lowest bit and the first flag SetClassObjects decodes.
    ''' </summary>
    Friend Property pAltSensitivity() As Boolean
        Get
            Return mAltSensitivity
        End Get
        Set(ByVal value As Boolean)
            mAltSensitivity = value
        End Set
    End Property
    Dim mAltSensitivity As Boolean

    ''' <summary>
    ''' Comes from bit 1 of aProcess(1). Bit 0 of that byte is not decoded, so this is the lowest
    ''' flag taken from it.
    ''' </summary>
    Friend Property pResetMessages() As Boolean
        Get
            Return mResetMessages
        End Get
        Set(ByVal value As Boolean)
            mResetMessages = value
        End Set
    End Property
    Dim mResetMessages As Boolean

    Friend Property pResetMessagesDet1() As Boolean
        Get
            Return mResetMessagesDet1
        End Get
        Set(ByVal value As Boolean)
            mResetMessagesDet1 = value
        End Set
    End Property
    Dim mResetMessagesDet1 As Boolean

    Friend Property pResetMessagesDet2() As Boolean
        Get
            Return mResetMessagesDet2
        End Get
        Set(ByVal value As Boolean)
            mResetMessagesDet2 = value
        End Set
    End Property
    Dim mResetMessagesDet2 As Boolean

    ''' <summary>
    ''' Comes from bit 7 of arr6008(1), the last flag decoded from that array.
    ''' </summary>
    Friend Property pLSNready() As Boolean
        Get
            Return mLSNready
        End Get
        Set(ByVal value As Boolean)
            mLSNready = value
        End Set
    End Property
    Dim mLSNready As Boolean

    ''' <summary>
    ''' Bits 0 and 1 of arr6008(0) hold the wrong ID flags for detectors 1 and 2, and bits 2 and 3
    ''' hold the wrong sensitivity flags. Detector 1 takes the even bit of each pair.
    ''' </summary>
    Friend Property pWrongID1() As Boolean
        Get
            Return mWrongID1
        End Get
        Set(ByVal value As Boolean)
            mWrongID1 = value
        End Set
    End Property
    Dim mWrongID1 As Boolean

    Friend Property pWrongID2() As Boolean
        Get
            Return mWrongID2
        End Get
        Set(ByVal value As Boolean)
            mWrongID2 = value
        End Set
    End Property
    Dim mWrongID2 As Boolean

    Friend Property pWrongSensitivity1() As Boolean
        Get
            Return mWrongSensitivity1
        End Get
        Set(ByVal value As Boolean)
            mWrongSensitivity1 = value
        End Set
    End Property
    Dim mWrongSensitivity1 As Boolean

    Friend Property pWrongSensitivity2() As Boolean
        Get
            Return mWrongSensitivity2
        End Get
        Set(ByVal value As Boolean)
            mWrongSensitivity2 = value
        End Set
    End Property
    Dim mWrongSensitivity2 As Boolean

#End Region


#Region "Class methods"
    ' Func SetClassObjects
    ' Purpose: Set the class with values read from SD
    Friend Function SetClassObjects(aProcess() As Byte, byt6004 As Byte, byt6006 As Byte, arr6008() As Byte, str600B As String, arr6016() As Byte, str6019 As String, arr6024() As Byte) As Boolean
        ' Any failure, such as an array that is Nothing or shorter than two bytes, is caught and
        ' reported as False rather than thrown. Fields assigned before the failing index keep
        ' their new values, so after False the object can mix new and old data.
        Try
            ' Serials are stored first and without checks, so they change even when a later byte
            ' array is too short.
            pSerialDet1 = str600B
            ' Both serials are stored before the byte arrays are touched. A failing call still
            ' leaves the detector serials from this call next to flags from the previous one.
            pSerialDet2 = str6019


            'aProcess Data
            If ((aProcess(0) >> 0) And MASK_BIT) = False Then
                ' (x >> n) And MASK_BIT yields 0 or 1, and comparing that with False tests for 0,
                ' so this branch runs when the bit is clear. A shift by 0 leaves the byte as is,
                ' so this reads bit 0 directly.
                pAltSensitivity = False
            Else
                ' Reached only when the masked value is 1, because the mask allows no other
                ' nonzero result.
                pAltSensitivity = True
            End If

            ' Layout of aProcess(0), from high bit to low: relay 1 fire, action and info; then
            ' relay 2 fire, action and info; then the fault relay; then alternative sensitivity.
            If ((aProcess(0) >> 1) And MASK_BIT) = False Then
                ' Example: aProcess(0) = &HA5 is binary 10100101, so bit 1 is 0 and pFaultRelay
                ' becomes False. The same byte sets bits 7, 5, 2 and 0, so fire relay 1, info
                ' relay 1, info relay 2 and alternative sensitivity become True and the other four
                ' flags False.
                pFaultRelay = False
            Else
                pFaultRelay = True
            End If

            If ((aProcess(0) >> 2) And MASK_BIT) = False Then
                pInfoAlarmRelay2 = False
            Else
                pInfoAlarmRelay2 = True
            End If

            If ((aProcess(0) >> 3) And MASK_BIT) = False Then
                pActionAlarmRelay2 = False
            Else
                pActionAlarmRelay2 = True
            End If

            ' Relay 2 occupies bits 4 to 2 and relay 1 bits 7 to 5, so detector 1 sits in the
            ' higher bits.
            If ((aProcess(0) >> 4) And MASK_BIT) = False Then
                pFireAlarmRelay2 = False
            Else
                pFireAlarmRelay2 = True
            End If

            If ((aProcess(0) >> 5) And MASK_BIT) = False Then
                pInfoAlarmRelay1 = False
            Else
                pInfoAlarmRelay1 = True
            End If

            If ((aProcess(0) >> 6) And MASK_BIT) = False Then
                pActionAlarmRelay1 = False
            Else
                pActionAlarmRelay1 = True
            End If

            If ((aProcess(0) >> 7) And MASK_BIT) = False Then
                pFireAlarmRelay1 = False
            Else
                pFireAlarmRelay1 = True
            End If

            ' Only bits 1, 2, 3, 6 and 7 of aProcess(1) are decoded, and bits 0, 4 and 5 are
            ' ignored. The per-detector reset bits run in reverse order: bit 2 is detector 2 and
            ' bit 3 is detector 1.
            If ((aProcess(1) >> 1) And MASK_BIT) = False Then
                ' This is the first read of aProcess(1). A one-element aProcess fails here after
                ' the serials and all eight aProcess(0) flags were replaced, and the aProcess(1)
                ' flags and everything after keep their old values.
                pResetMessages = False
            Else
                pResetMessages = True
            End If

            If ((aProcess(1) >> 2) And MASK_BIT) = False Then
                pResetMessagesDet2 = False
            Else
                pResetMessagesDet2 = True
            End If

            If ((aProcess(1) >> 3) And MASK_BIT) = False Then
                pResetMessagesDet1 = False
            Else
                pResetMessagesDet1 = True
            End If

            ' Airflow init also runs in reverse order: bit 6 is detector 2 and bit 7 is detector
            ' 1.
            If ((aProcess(1) >> 6) And MASK_BIT) = False Then
                ' Example: aProcess(1) = &H4C is binary 01001100, with bits 2, 3 and 6 set. Both
                ' per-detector reset flags and pAirflowInit2 become True, while pResetMessages at
                ' bit 1 and pAirflowInit1 at bit 7 become False.
                pAirflowInit2 = False
            Else
                pAirflowInit2 = True
            End If

            If ((aProcess(1) >> 7) And MASK_BIT) = False Then
                pAirflowInit1 = False
            Else
                pAirflowInit1 = True
            End If

            ' Stored as received, with no check against the two detectors this class models.
            pNumberOfDetectors = byt6004

            'arr6008 Data
            If ((arr6008(0) >> 0) And MASK_BIT) = False Then
                ' arr6008 is first indexed here. If it is Nothing or empty, the call returns False
                ' with the aProcess flags and the detector count already updated and every arr6008
                ' flag unchanged.
                pWrongID1 = False
            Else
                pWrongID1 = True
            End If

            If ((arr6008(0) >> 1) And MASK_BIT) = False Then
                pWrongID2 = False
            Else
                pWrongID2 = True
            End If

            If ((arr6008(0) >> 2) And MASK_BIT) = False Then
                pWrongSensitivity1 = False
            Else
                pWrongSensitivity1 = True
            End If

            If ((arr6008(0) >> 3) And MASK_BIT) = False Then
                pWrongSensitivity2 = False
            Else
                pWrongSensitivity2 = True
            End If

            If ((arr6008(0) >> 4) And MASK_BIT) = False Then
                ' Example: arr6008(0) = &H31 is binary 00110001, with bits 0, 4 and 5 set.
                ' pWrongID1, pAirflowTooSmall1 and pAirflowTooLarge1 all become True. Nothing here
                ' keeps the too small and too large flags exclusive, so both can be True at once.
                pAirflowTooSmall1 = False
            Else
                pAirflowTooSmall1 = True
            End If

            If ((arr6008(0) >> 5) And MASK_BIT) = False Then
                pAirflowTooLarge1 = False
            Else
                pAirflowTooLarge1 = True
            End If

            If ((arr6008(0) >> 6) And MASK_BIT) = False Then
                pAirflowTooSmall2 = False
            Else
                pAirflowTooSmall2 = True
            End If

            If ((arr6008(0) >> 7) And MASK_BIT) = False Then
                pAirflowTooLarge2 = False
            Else
                pAirflowTooLarge2 = True
            End If

            ' In arr6008(1), bits 0 to 3 are communication and collective faults and bit 7 is LSN
            ' ready. Bits 4 to 6 are not decoded.
            If ((arr6008(1) >> 0) And MASK_BIT) = False Then
                ' arr6008 must hold at least two bytes. With a single byte the decode stops here,
                ' and the eight flags from arr6008(0) are already replaced.
                pCommunicationErrorDet1 = False
            Else
                pCommunicationErrorDet1 = True
            End If

            If ((arr6008(1) >> 1) And MASK_BIT) = False Then
                pCommunicationErrorDet2 = False
            Else
                pCommunicationErrorDet2 = True
            End If

            If ((arr6008(1) >> 2) And MASK_BIT) = False Then
                pCommunicationError = False
            Else
                pCommunicationError = True
            End If

            If ((arr6008(1) >> 3) And MASK_BIT) = False Then
                pCollectiveFault = False
            Else
                pCollectiveFault = True
            End If

            If ((arr6008(1) >> 7) And MASK_BIT) = False Then
                pLSNready = False
            Else
                pLSNready = True
            End If

            'arr6016 Data
            If ((arr6016(1) >> 0) And MASK_BIT) = False Then
                ' Only index 1 of arr6016 is read, but the array still needs at least two
                ' elements. arr6016(0) has no effect on any field.
                pDetectorDefective1 = False
            Else
                pDetectorDefective1 = True
            End If

            If ((arr6016(1) >> 1) And MASK_BIT) = False Then
                pProgramFault1 = False
            Else
                pProgramFault1 = True
            End If

            If ((arr6016(1) >> 2) And MASK_BIT) = False Then
                pDetectorDusty1 = False
            Else
                pDetectorDusty1 = True
            End If

            If ((arr6016(1) >> 3) And MASK_BIT) = False Then
                pPressurePoti1 = False
            Else
                pPressurePoti1 = True
            End If

            If ((arr6016(1) >> 4) And MASK_BIT) = False Then
                ' Example: arr6016(1) = &H14 is binary 00010100, with bits 2 and 4 set.
                ' pDetectorDusty1 and pAirflowLimit1 become True, while defective, program fault
                ' and pressure become False. Bits 5 to 7 are not decoded.
                pAirflowLimit1 = False
            Else
                pAirflowLimit1 = True
            End If

            'arr6024 Data
            If ((arr6024(1) >> 0) And MASK_BIT) = False Then
                ' arr6024 is the last array read. If it is Nothing or shorter than two bytes,
                ' every shared and detector 1 flag already holds new data and only detector 2's
                ' five flags keep their old values.
                pDetectorDefective2 = False
            Else
                pDetectorDefective2 = True
            End If

            If ((arr6024(1) >> 1) And MASK_BIT) = False Then
                pProgramFault2 = False
            Else
                pProgramFault2 = True
            End If

            If ((arr6024(1) >> 2) And MASK_BIT) = False Then
                pDetectorDusty2 = False
            Else
                pDetectorDusty2 = True
            End If

            If ((arr6024(1) >> 3) And MASK_BIT) = False Then
                pPressurePoti2 = False
            Else
                pPressurePoti2 = True
            End If

            If ((arr6024(1) >> 4) And MASK_BIT) = False Then
                pAirflowLimit2 = False
            Else
                pAirflowLimit2 = True
            End If

            ' True only means every index read existed; no value is checked for plausibility.
            Return True
        Catch ex As Exception
            ' The exception is discarded, so a caller cannot tell which array was missing or
            ' short. It sees only False and should treat the fields as possibly partly updated.
            Return False
        End Try
    End Function

    ' Prop RestartClass
    ' Variable use to init the class with previous stored SD
    Friend Property RestartClass() As Boolean
        Get
            ' Plain stored flag. SetClassObjects neither reads nor changes it.
            Return mblnRestartClass
        End Get
        Set(ByVal value As Boolean)
            ' The value is stored exactly as given. No code here reacts to the change or reloads
            ' any field.
            mblnRestartClass = value
        End Set
    End Property
    ''' <summary>
    ''' Starts False for each new instance. Only the RestartClass setter changes it.
    ''' </summary>
    Private mblnRestartClass As Boolean

#End Region


End Class
