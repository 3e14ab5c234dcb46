' Turns raw bytes read from a two-detector device into named Boolean flags, two detector serial
' strings and a detector count, and keeps them as instance state. The caller passes the process
' array and the separate register bytes and arrays to SetClassObjects. It tests single bits by
' shifting and masking with MASK_BIT and writes each result through its Friend property. Readers
' then query those properties, whose values persist until the next decode or a direct property
' assignment. A failed decode returns False and keeps whatever was written before the failure.
Imports System.Drawing

''' <summary>
''' Each instance holds one snapshot, and nothing is cleared between decodes, so a flag keeps its
''' last decoded value until SetClassObjects writes it again.
''' </summary>
Public Class clsTP3
	#Region "TP3 2200130700 Class"
	'**************************************************************************************************************************************************
	'Class to decode THREE PART B2200130700.   Contains three parts (1xB2):
    '1-Process array 11 Bytes Page 232
    'DES2074 DR_OFP Page 12
    '2-Configuration array 18 Bytes Page 235
    '3-Status array 51 Bytes Page 245-246          
    '**************************************************************************************************************************************************

#Region "Decode Process Array"

    'Constants
    Const MASK_BIT As Byte = 1

    'Private Classes variables for Process array ( 232)   'DES 2074 2200130700 pg 10
    Private mNumberOfDetectors As Byte
    ''' <summary>
    ''' Serial strings start as empty strings, so reads never return Nothing before a decode.
    ''' SetClassObjects writes only the two detector serials; pSerialDev and pSerialEve change only
    ''' through their own setters.
    ''' </summary>
    Private mstrSerialDev As String = ""
    Private mstrSerialEve As String = ""
    Private mstrSerialDet1 As String = ""
    Private mstrSerialDet2 As String = ""
    ''' <summary>
    ''' All relay flags are taken from the single byte byt6006, four bits per detector. The two
    ''' fault flags are stored with the opposite sense to their bit.
    ''' </summary>
    Private mblnFireAlarmRelay1 As Boolean
    Private mblnActionAlarmRelay1 As Boolean
    Private mblnInfoAlarmRelay1 As Boolean
    Private mblnFaultRelay1 As Boolean
    Private mblnFireAlarmRelay2 As Boolean
    Private mblnActionAlarmRelay2 As Boolean
    Private mblnInfoAlarmRelay2 As Boolean
    Private mblnFaultRelay2 As Boolean
    ''' <summary>
    ''' Airflow flags come from the upper four bits of arr6007(0), with one too-small bit and one
    ''' too-large bit per detector.
    ''' </summary>
    Private mAirflowTooLarge1 As Boolean
    Private mAirflowTooSmall1 As Boolean
    Private mAirflowTooLarge2 As Boolean
    Private mAirflowTooSmall2 As Boolean
    ''' <summary>
    ''' Device-wide fault and communication flags, and the per-detector communication errors, come
    ''' from bits 0 to 6 of arr6007(1).
    ''' </summary>
    Private mCutOffFault As Boolean
    Private mCollectiveFault As Boolean
    Private mCommunicationError As Boolean
    Private mCommunicationErrorDet1 As Boolean
    Private mCommunicationErrorDet2 As Boolean
    ''' <summary>
    ''' Per-detector status flags with suffix 1 are decoded from arr6015(1) and those with suffix 2
    ''' from arr6021(1), using bits 0 to 4 in the same order for both.
    ''' </summary>
    Private mDetectorDefective1 As Boolean
    Private mDetectorDefective2 As Boolean
    Private mProgramFault1 As Boolean
    Private mProgramFault2 As Boolean
    Private mDetectorDusty1 As Boolean
    Private mDetectorDusty2 As Boolean
    Private mPressurePoti1 As Boolean
    Private mPressurePoti2 As Boolean
    Private mAirflowLimit1 As Boolean
    Private mAirflowLimit2 As Boolean
    Private mCutOffPresent As Boolean
    Private mCutOffSwitchedOff As Boolean
    ''' <summary>
    ''' Airflow init, alternative sensitivity and reset flags come from aProcess; alternative
    ''' sensitivity also looks at arr600C(0).
    ''' </summary>
    Private mAirflowInit1 As Boolean
    Private mAirflowInit2 As Boolean
    Private mAltSensitivity As Boolean
    Private mResetMessages As Boolean
    Private mResetMessagesDet1 As Boolean
    Private mResetMessagesDet2 As Boolean


#End Region

#Region "Process Array"
    ''' <summary>
    ''' Holds the detector count copied straight from byt6002. No range check is applied, so any
    ''' value from 0 to 255 can appear here.
    ''' </summary>
    Friend Property pNumberOfDetectors() As Byte
        Get
            Return mNumberOfDetectors
        End Get
        Set(ByVal Value As Byte)
            mNumberOfDetectors = Value
        End Set
    End Property

    ''' <summary>
    ''' Not assigned by the decode in this class, so its value is whatever was last set through this
    ''' property.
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

    ''' <summary>
    ''' Like every flag property here, this is a plain pass-through to its backing field. A value
    ''' set directly by a caller is overwritten by the next SetClassObjects call that reaches its
    ''' step.
    ''' </summary>
    Friend Property pFireAlarmRelay1() As Boolean
        Get
            Return mblnFireAlarmRelay1
        End Get
        Set(ByVal Value As Boolean)
            mblnFireAlarmRelay1 = Value
        End Set
    End Property

    Friend Property pActionAlarmRelay1() As Boolean
        Get
            Return mblnActionAlarmRelay1
        End Get
        Set(ByVal Value As Boolean)
            mblnActionAlarmRelay1 = Value
        End Set
    End Property

    Friend Property pInfoAlarmRelay1() As Boolean
        Get
            Return mblnInfoAlarmRelay1
        End Get
        Set(ByVal Value As Boolean)
            mblnInfoAlarmRelay1 = Value
        End Set
    End Property

    ''' <summary>
    ''' True when bit 3 of byt6006 is clear, the reverse of the fire, action and info relay flags;
    ''' the decode step below traces a worked byte.
    ''' </summary>
    Friend Property pFaultRelay1() As Boolean
        Get
            Return mblnFaultRelay1
        End Get
        Set(ByVal Value As Boolean)
            mblnFaultRelay1 = Value
        End Set
    End Property

    Friend Property pFireAlarmRelay2() As Boolean
        Get
            Return mblnFireAlarmRelay2
        End Get
        Set(ByVal Value As Boolean)
            mblnFireAlarmRelay2 = Value
        End Set
    End Property

    Friend Property pActionAlarmRelay2() As Boolean
        Get
            Return mblnActionAlarmRelay2
        End Get
        Set(ByVal Value As Boolean)
            mblnActionAlarmRelay2 = Value
        End Set
    End Property

    Friend Property pInfoAlarmRelay2() As Boolean
        Get
            Return mblnInfoAlarmRelay2
        End Get
        Set(ByVal Value As Boolean)
            mblnInfoAlarmRelay2 = Value
        End Set
    End Property

    Friend Property pFaultRelay2() As Boolean
        Get
            Return mblnFaultRelay2
        End Get
        Set(ByVal Value As Boolean)
            mblnFaultRelay2 = Value
        End Set
    End Property

    Friend Property pAirflowTooLarge1() As Boolean
        Get
            Return mAirflowTooLarge1
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooLarge1 = Value
        End Set
    End Property

    Friend Property pAirflowTooSmall1() As Boolean
        Get
            Return mAirflowTooSmall1
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooSmall1 = Value
        End Set
    End Property

    Friend Property pAirflowTooLarge2() As Boolean
        Get
            Return mAirflowTooLarge2
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooLarge2 = Value
        End Set
    End Property

    Friend Property pAirflowTooSmall2() As Boolean
        Get
            Return mAirflowTooSmall2
        End Get
        Set(ByVal Value As Boolean)
            mAirflowTooSmall2 = Value
        End Set
    End Property

    Friend Property pCutOffFault() As Boolean
        Get
            Return mCutOffFault
        End Get
        Set(ByVal Value As Boolean)
            mCutOffFault = Value
        End Set
    End Property

    Friend Property pCollectiveFault() As Boolean
        Get
            Return mCollectiveFault
        End Get
        Set(ByVal Value As Boolean)
            mCollectiveFault = Value
        End Set
    End Property

    Friend Property pCommunicationError() As Boolean
        Get
            Return mCommunicationError
        End Get
        Set(ByVal Value As Boolean)
            mCommunicationError = Value
        End Set
    End Property

    Friend Property pCommunicationErrorDet1() As Boolean
        Get
            Return mCommunicationErrorDet1
        End Get
        Set(ByVal Value As Boolean)
            mCommunicationErrorDet1 = Value
        End Set
    End Property

    Friend Property pCommunicationErrorDet2() As Boolean
        Get
            Return mCommunicationErrorDet2
        End Get
        Set(ByVal Value As Boolean)
            mCommunicationErrorDet2 = Value
        End Set
    End Property

    Friend Property pDetectorDefective1() As Boolean
        Get
            Return mDetectorDefective1
        End Get
        Set(ByVal Value As Boolean)
            mDetectorDefective1 = Value
        End Set
    End Property

    Friend Property pDetectorDefective2() As Boolean
        Get
            Return mDetectorDefective2
        End Get
        Set(ByVal Value As Boolean)
            mDetectorDefective2 = Value
        End Set
    End Property

    Friend Property pProgramFault1() As Boolean
        Get
            Return mProgramFault1
        End Get
        Set(ByVal Value As Boolean)
            mProgramFault1 = Value
        End Set
    End Property

    Friend Property pProgramFault2() As Boolean
        Get
            Return mProgramFault2
        End Get
        Set(ByVal Value As Boolean)
            mProgramFault2 = Value
        End Set
    End Property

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

    Friend Property pPressurePoti1() As Boolean
        Get
            Return mPressurePoti1
        End Get
        Set(ByVal Value As Boolean)
            mPressurePoti1 = Value
        End Set
    End Property

    Friend Property pPressurePoti2() As Boolean
        Get
            Return mPressurePoti2
        End Get
        Set(ByVal Value As Boolean)
            mPressurePoti2 = Value
        End Set
    End Property

    Friend Property pAirflowLimit1() As Boolean
        Get
            Return mAirflowLimit1
        End Get
        Set(ByVal Value As Boolean)
            mAirflowLimit1 = Value
        End Set
    End Property

    Friend Property pAirflowLimit2() As Boolean
        Get
            Return mAirflowLimit2
        End Get
        Set(ByVal Value As Boolean)
            mAirflowLimit2 = Value
        End Set
    End Property

    Friend Property pCutOffPresent() As Boolean
        Get
            Return mCutOffPresent
        End Get
        Set(ByVal Value As Boolean)
            mCutOffPresent = Value
        End Set
    End Property

    Friend Property pCutOffSwitchedOff() As Boolean
        Get
            Return mCutOffSwitchedOff
        End Get
        Set(ByVal Value As Boolean)
            mCutOffSwitchedOff = Value
        End Set
    End Property

    Friend Property pAirflowInit1() As Boolean
        Get
            Return mAirflowInit1
        End Get
        Set(ByVal Value As Boolean)
            mAirflowInit1 = Value
        End Set
    End Property

    Friend Property pAirflowInit2() As Boolean
        Get
            Return mAirflowInit2
        End Get
        Set(ByVal Value As Boolean)
            mAirflowInit2 = Value
        End Set
    End Property

    Friend Property pAltSensitivity() As Boolean
        Get
            Return mAltSensitivity
        End Get
        Set(ByVal Value As Boolean)
            mAltSensitivity = Value
        End Set
    End Property

    Friend Property pResetMessages() As Boolean
        Get
            Return mResetMessages
        End Get
        Set(ByVal Value As Boolean)
            mResetMessages = Value
        End Set
    End Property

    Friend Property pResetMessagesDet1() As Boolean
        Get
            Return mResetMessagesDet1
        End Get
        Set(ByVal Value As Boolean)
            mResetMessagesDet1 = Value
        End Set
    End Property

    Friend Property pResetMessagesDet2() As Boolean
        Get
            Return mResetMessagesDet2
        End Get
        Set(ByVal Value As Boolean)
            mResetMessagesDet2 = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Decodes all flags in one pass. aProcess, arr6007, arr6015 and arr6021 need at least two
    ''' elements each, because index 1 is read, and arr600C needs at least one. Index 0 of arr6015
    ''' and arr6021 is never read. Returns True after every flag is written and False if any step
    ''' throws.
    ''' </summary>
    Friend Function SetClassObjects(ByVal aProcess() As Byte, ByVal byt6002 As Byte, _
    ByVal byt6006 As Byte, ByVal arr6007() As Byte, ByVal str600A As String, ByVal arr600C() As Byte, _
    ByVal arr6015() As Byte, ByVal str6016 As String, ByVal arr6021() As Byte) As Boolean   'each part may have more than 1 byte

        ' Steps run in order and each writes its property immediately. An exception part way
        ' through leaves earlier properties updated and later ones holding values from the
        ' previous decode.
        Try

            ' Serial strings are assigned before any array is indexed, so they are updated even
            ' when a short or Nothing array makes the rest fail.
            pSerialDet1 = str600A
            pSerialDet2 = str6016

            ' VB Or does not short-circuit, so arr600C(0) is read even when bit 0 of aProcess(0)
            ' is set; either bit alone gives True. Example: aProcess(0)=&H00 and arr600C(0)=&H80
            ' give (&H80 >> 7) And 1 = 1, so the result is True.
            If ((aProcess(0) >> 0) And MASK_BIT) = MASK_BIT Or ((arr600C(0) >> 7) And MASK_BIT) = MASK_BIT Then
                pAltSensitivity = True
            Else : pAltSensitivity = False

            End If

            ' aProcess(1) supplies bits 1, 2, 3, 6 and 7; bits 0, 4 and 5 are not read. The reset
            ' for suffix 2 sits at bit 2 and the reset for suffix 1 at bit 3. Example:
            ' aProcess(1)=&H82 sets only pResetMessages and pAirflowInit1.
            If ((aProcess(1) >> 1) And MASK_BIT) = 0 Then
                pResetMessages = False
            Else : pResetMessages = True

            End If

            If ((aProcess(1) >> 2) And MASK_BIT) = 0 Then
                pResetMessagesDet2 = False
            Else : pResetMessagesDet2 = True

            End If

            If ((aProcess(1) >> 3) And MASK_BIT) = 0 Then
                pResetMessagesDet1 = False
            Else : pResetMessagesDet1 = True

            End If

            If ((aProcess(1) >> 6) And MASK_BIT) = 0 Then
                pAirflowInit2 = False
            Else : pAirflowInit2 = True

            End If

            If ((aProcess(1) >> 7) And MASK_BIT) = 0 Then
                pAirflowInit1 = False
            Else : pAirflowInit1 = True

            End If

            pNumberOfDetectors = byt6002

            ' The low nibble of byt6006 (bits 0 to 3) drives the suffix-1 relays and the high
            ' nibble (bits 4 to 7) drives the suffix-2 relays, each in the order fire, action,
            ' info, fault.
            If ((byt6006 >> 0) And MASK_BIT) = 0 Then
                pFireAlarmRelay1 = False
            Else : pFireAlarmRelay1 = True

            End If

            If ((byt6006 >> 1) And MASK_BIT) = 0 Then
                pActionAlarmRelay1 = False
            Else : pActionAlarmRelay1 = True

            End If

            If ((byt6006 >> 2) And MASK_BIT) = 0 Then
                pInfoAlarmRelay1 = False
            Else : pInfoAlarmRelay1 = True

            End If

            ' The fault relay test is inverted: a set bit stores False and a clear bit stores
            ' True. Example: byt6006=&H08 gives pFaultRelay1 False. byt6006=&H00 gives True for
            ' both fault relays while every other relay flag is False.
            If ((byt6006 >> 3) And MASK_BIT) = 1 Then
                pFaultRelay1 = False
            Else : pFaultRelay1 = True

            End If

            If ((byt6006 >> 4) And MASK_BIT) = 0 Then
                pFireAlarmRelay2 = False
            Else : pFireAlarmRelay2 = True

            End If

            If ((byt6006 >> 5) And MASK_BIT) = 0 Then
                pActionAlarmRelay2 = False
            Else : pActionAlarmRelay2 = True

            End If

            If ((byt6006 >> 6) And MASK_BIT) = 0 Then
                pInfoAlarmRelay2 = False
            Else : pInfoAlarmRelay2 = True

            End If

            ' The same inverted rule applies to the suffix-2 fault relay at bit 7. byt6006=&H80
            ' stores False, and any byte below &H80 stores True.
            If ((byt6006 >> 7) And MASK_BIT) = 1 Then
                pFaultRelay2 = False
            Else : pFaultRelay2 = True

            End If

            ' Only bits 4 to 7 of arr6007(0) are tested, so bits 0 to 3 never affect any flag.
            ' Example: arr6007(0)=&H30 sets pAirflowTooSmall1 and pAirflowTooLarge1 and clears
            ' both suffix-2 airflow flags.
            If ((arr6007(0) >> 4) And MASK_BIT) = 0 Then
                pAirflowTooSmall1 = False
            Else : pAirflowTooSmall1 = True

            End If

            If ((arr6007(0) >> 5) And MASK_BIT) = 0 Then
                pAirflowTooLarge1 = False
            Else : pAirflowTooLarge1 = True

            End If

            If ((arr6007(0) >> 6) And MASK_BIT) = 0 Then
                pAirflowTooSmall2 = False
            Else : pAirflowTooSmall2 = True

            End If

            If ((arr6007(0) >> 7) And MASK_BIT) = 0 Then
                pAirflowTooLarge2 = False
            Else : pAirflowTooLarge2 = True

            End If

            ' Bits 0 to 6 of arr6007(1) map in turn to communication error Det1, communication
            ' error Det2, the general communication error, collective fault, and the three cut-off
            ' flags. Bit 7 is not read.
            If ((arr6007(1) >> 0) And MASK_BIT) = 0 Then
                pCommunicationErrorDet1 = False
            Else : pCommunicationErrorDet1 = True

            End If

            If ((arr6007(1) >> 1) And MASK_BIT) = 0 Then
                pCommunicationErrorDet2 = False
            Else : pCommunicationErrorDet2 = True

            End If

            If ((arr6007(1) >> 2) And MASK_BIT) = 0 Then
                pCommunicationError = False
            Else : pCommunicationError = True

            End If

            If ((arr6007(1) >> 3) And MASK_BIT) = 0 Then
                pCollectiveFault = False
            Else : pCollectiveFault = True

            End If

            If ((arr6007(1) >> 4) And MASK_BIT) = 0 Then
                pCutOffPresent = False
            Else : pCutOffPresent = True

            End If

            If ((arr6007(1) >> 5) And MASK_BIT) = 0 Then
                pCutOffFault = False
            Else : pCutOffFault = True

            End If

            If ((arr6007(1) >> 6) And MASK_BIT) = 0 Then
                pCutOffSwitchedOff = False
            Else : pCutOffSwitchedOff = True

            End If

            ' Suffix-1 status uses index 1 of arr6015, so a one-element array throws here. The
            ' method then returns False, and every detector status flag keeps its value from the
            ' previous decode.
            If ((arr6015(1) >> 0) And MASK_BIT) = 0 Then
                pDetectorDefective1 = False
            Else : pDetectorDefective1 = True

            End If

            If ((arr6015(1) >> 1) And MASK_BIT) = 0 Then
                pProgramFault1 = False
            Else : pProgramFault1 = True

            End If

            If ((arr6015(1) >> 2) And MASK_BIT) = 0 Then
                pDetectorDusty1 = False
            Else : pDetectorDusty1 = True

            End If

            If ((arr6015(1) >> 3) And MASK_BIT) = 0 Then
                pPressurePoti1 = False
            Else : pPressurePoti1 = True

            End If

            If ((arr6015(1) >> 4) And MASK_BIT) = 0 Then
                pAirflowLimit1 = False
            Else : pAirflowLimit1 = True

            End If

            ' Suffix-2 status follows the suffix-1 layout on arr6021(1): bit 0 is defective, 1
            ' program fault, 2 dusty, 3 pPressurePoti2 and 4 airflow limit. Bits 5 to 7 are
            ' ignored.
            If ((arr6021(1) >> 0) And MASK_BIT) = 0 Then
                pDetectorDefective2 = False
            Else : pDetectorDefective2 = True

            End If

            If ((arr6021(1) >> 1) And MASK_BIT) = 0 Then
                pProgramFault2 = False
            Else : pProgramFault2 = True

            End If

            If ((arr6021(1) >> 2) And MASK_BIT) = 0 Then
                pDetectorDusty2 = False
            Else : pDetectorDusty2 = True

            End If

            If ((arr6021(1) >> 3) And MASK_BIT) = 0 Then
                pPressurePoti2 = False
            Else : pPressurePoti2 = True

            End If

            If ((arr6021(1) >> 4) And MASK_BIT) = 0 Then
                pAirflowLimit2 = False
            Else : pAirflowLimit2 = True

            End If

            ' This line is reached only when no step threw, so True means every decoded property
            ' now reflects the arguments of this call.
            Return True
        Catch ex As Exception
            ' The exception is discarded, so callers learn only that decoding stopped, not where.
            ' Properties written before the failure keep their new values.
            Return False
        End Try

    End Function

#End Region

#Region "New Class Properties"
    Private mblnRestartClass As Boolean
    Friend Property RestartClass() As Boolean
        Get
            Return mblnRestartClass
        End Get
        Set(ByVal Value As Boolean)
            mblnRestartClass = Value
        End Set
    End Property
#End Region

End Class
