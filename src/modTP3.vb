''' <summary>
''' PRO·SENS TP3 records have the clsTP3 layout that modTTS decodes, so both calls are handed on to
''' modTTS.
''' </summary>
Module modTP3
    Friend Sub RestartClasses()
        modTTS.RestartClasses()
    End Sub

    Friend Function Decoder_TP3(ByRef aGrid() As frmMain.StructGrid, ByRef lCount As Long, ByVal strDate As String, ByVal strTime As String,
                                ByRef astrField() As String, ByVal intDeviceNum As Integer, ByVal blnNewDev As Boolean) As Long
        Return modTTS.Decoder_TTS(aGrid, lCount, strDate, strTime, astrField, intDeviceNum, blnNewDev)
    End Function
End Module
