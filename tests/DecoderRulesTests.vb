Imports EventViewerNUx

''' <summary>
''' The rules every decoder shares, each decoder called as DoWork calls it.
''' </summary>
Public Class DecoderRulesTests

    ''' <summary>
    ''' Matches the shared decoder signature, so every device module can be driven through one call
    ''' shape.
    ''' </summary>
    Private Delegate Function Decoder(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, ByVal strDate As String, ByVal strTime As String,
                                      ByRef astrField() As String, ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean) As Long

    ''' <summary>
    ''' One device type's decoder with its records and its own grid and row counter, so each case
    ''' starts from fresh state.
    ''' </summary>
    Private Class DecoderCase
        Friend Restart As Action
        Friend Decode As Decoder
        Friend Device As Integer
        ''' <summary>
        ''' Quiet has every event flag clear; Flipped sets the flags of two event types, so decoding
        ''' it after Quiet writes two rows.
        ''' </summary>
        Friend Quiet() As String
        Friend Flipped() As String
        ''' <summary>
        ''' Index of a field holding semicolon-separated values, which the malformed-record test
        ''' overwrites with "1;x".
        ''' </summary>
        Friend TwoByteField As Integer
        ''' <summary>
        ''' SUPER·SENS seeds only after RestartClasses: its device row is followed by the flag rows.
        ''' </summary>
        Friend SeedsOnNewDevice As Boolean = True
        ''' <summary>
        ''' 101 grid entries, well beyond the few rows one record writes here.
        ''' </summary>
        Friend Grid(100) As frmMain.StructGrid
        ''' <summary>
        ''' Index of the last written grid row; -1 means no row has been written yet.
        ''' </summary>
        Friend Count As Long = -1

        ''' <summary>
        ''' Each run shares Grid and Count ByRef with the decoder, so the rows and counter carry
        ''' over from call to call.
        ''' </summary>
        Friend Function Run(ByVal astrFields() As String, Optional ByVal blnNewDev As Boolean = False) As Long
            Return Decode(Grid, Count, "d", "t", astrFields, Device, blnNewDev)
        End Function
    End Class

    ''' <summary>
    ''' Modules.modTRS.Decoder_TRS takes one more trailing argument; passing 0 fits it to the shared
    ''' delegate.
    ''' </summary>
    Private Shared Function DecoderTRS(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, ByVal strDate As String, ByVal strTime As String,
                                       ByRef astrField() As String, ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean) As Long
        Return modTRS.Decoder_TRS(aGrid, lCount, strDate, strTime, astrField, intDeviceNum, blnNewDev, 0)
    End Function

    ''' <summary>
    ''' Device numbers match CheckDeviceHash and GetDeviceName; the TP5 case reuses the TP4 layout,
    ''' and MICRO·SENS LSNi reuses the MICRO·SENS layout, each with its own hash.
    ''' </summary>
    Private Shared Function Cases() As DecoderCase()
        Return {New DecoderCase With {.Restart = AddressOf modTSS.RestartClasses, .Decode = AddressOf modTSS.Decoder_TSS, .Device = 1,
                                      .Quiet = DeviceTests.Tss(0, 0), .Flipped = DeviceTests.Tss(1, 1), .TwoByteField = 4, .SeedsOnNewDevice = False},
                New DecoderCase With {.Restart = AddressOf modTTS.RestartClasses, .Decode = AddressOf modTTS.Decoder_TTS, .Device = 2,
                                      .Quiet = DeviceTests.Tts("37097", 0, 0), .Flipped = DeviceTests.Tts("37097", 1, 8), .TwoByteField = 11},
                New DecoderCase With {.Restart = AddressOf modTP4.RestartClasses, .Decode = AddressOf modTP4.Decoder_TP4, .Device = 4,
                                      .Quiet = DeviceTests.Tp4("58245", 0, 0), .Flipped = DeviceTests.Tp4("58245", 1, 8), .TwoByteField = 11},
                New DecoderCase With {.Restart = AddressOf modTP5.RestartClasses, .Decode = AddressOf modTP5.Decoder_TP5, .Device = 5,
                                      .Quiet = DeviceTests.Tp4("62173", 0, 0), .Flipped = DeviceTests.Tp4("62173", 1, 8), .TwoByteField = 11},
                New DecoderCase With {.Restart = AddressOf modTRS.RestartClasses, .Decode = AddressOf DecoderTRS, .Device = 6,
                                      .Quiet = DeviceTests.Trs("1946", 0, 64, 0), .Flipped = DeviceTests.Trs("1946", 32, 0, 0), .TwoByteField = 17},
                New DecoderCase With {.Restart = AddressOf modTMS.RestartClasses, .Decode = AddressOf modTMS.Decoder_TMS, .Device = 7,
                                      .Quiet = DeviceTests.Tms("60823", 0), .Flipped = DeviceTests.Tms("60823", 160), .TwoByteField = 4},
                New DecoderCase With {.Restart = AddressOf modTMSLSN.RestartClasses, .Decode = AddressOf modTMSLSN.Decoder_TMSLSN, .Device = 8,
                                      .Quiet = DeviceTests.Tms("30817", 0), .Flipped = DeviceTests.Tms("30817", 160), .TwoByteField = 4},
                New DecoderCase With {.Restart = AddressOf modTTSLSN.RestartClasses, .Decode = AddressOf modTTSLSN.Decoder_TTSLSN, .Device = 9,
                                      .Quiet = DeviceTests.Lsn("10750", 0, 0), .Flipped = DeviceTests.Lsn("10750", 128, 8), .TwoByteField = 4},
                New DecoderCase With {.Restart = AddressOf modTPLSN.RestartClasses, .Decode = AddressOf modTPLSN.Decoder_TPLSN, .Device = 10,
                                      .Quiet = DeviceTests.Lsn("12087", 0, 0), .Flipped = DeviceTests.Lsn("12087", 128, 8), .TwoByteField = 4}}
    End Function

    <Fact>
    Public Sub TheFirstRecordAfterARestartOrOnANewDeviceOnlySeeds()
        ' Cases() builds new objects, so each case starts with Count = -1 and an empty grid.
        For Each objCase As DecoderCase In Cases()
            objCase.Restart()
            ' Right after RestartClasses, even a record with flags set returns 1 and writes
            ' nothing, because it only seeds the stored state.
            Assert.Equal(1L, objCase.Run(objCase.Flipped))
            Assert.Equal(-1L, objCase.Count)

            ' With blnNewDev set, the decoder writes a device row at index 0.
            objCase.Run(objCase.Quiet, True)
            Assert.Equal("New device: " & Forms.frmMain.GetDeviceName(objCase.Device), objCase.Grid(0).strText)
            ' For SUPER·SENS the device row is followed by flag rows, shown by row 1 holding "No";
            ' the other decoders write only the device row, so Count is 0.
            If objCase.SeedsOnNewDevice Then
                Assert.Equal(0L, objCase.Count)
            Else
                Assert.Equal("No", objCase.Grid(1).strValue)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A record one field short, or one whose field cannot be parsed, must return 0 and must change
    ''' neither the stored flags nor the counter.
    ''' </summary>
    <Fact>
    Public Sub AShortOrMalformedRecordLeavesTheStateAsItWas()
        For Each objCase As DecoderCase In Cases()
            ' Clone keeps the case's Flipped array intact for the later runs.
            Dim astrMalformed() As String = CType(objCase.Flipped.Clone(), String())
            astrMalformed(objCase.TwoByteField) = "1;x"
            objCase.Restart()
            ' Seeds the state with the quiet record, so Flipped would later give two rows.
            objCase.Run(objCase.Quiet)

            ' Take drops the last field, giving a record one field short of its layout.
            Assert.Equal(0L, objCase.Run(objCase.Flipped.Take(objCase.Flipped.Length - 1).ToArray()))
            Assert.Equal(0L, objCase.Run(astrMalformed))
            ' Decoding the quiet record again writes nothing, so the rejected records did not
            ' change the stored flags.
            objCase.Run(objCase.Quiet)
            Assert.Equal(-1L, objCase.Count)
            objCase.Run(objCase.Flipped)
            ' Flipped still gives both rows, at indexes 0 and 1, so the seeded state survived the
            ' bad input.
            Assert.Equal(1L, objCase.Count)
        Next
    End Sub

End Class
