''' <summary>
''' Main window of a log viewer. The user picks a folder, and CheckFolder marks each day that has a
''' daily log file on a calendar. ShowTime then lists the files for one day or one week, plus the
''' day before, and starts a BackgroundWorker. The worker reads each file line by line and keeps
''' only lines whose trailing checksum passes and whose first field maps to a known device. It
''' passes those lines to per-device decoder modules, which fill the shared maGrid array and advance
''' mlngCount. When the worker finishes, the form numbers the rows and reports missing or invalid
''' days. It then copies the rows allowed by the event-type check boxes into maGridFilter and shows
''' them in Gridview1. A FileSystemWatcher on the folder cancels a running load and forgets the
''' folder whenever files are created, deleted or renamed.
''' </summary>
Public Class frmMain


#Region " Constants: "

    'hash values
    Private Const mintHASH_SUPERSENS As Integer = 5324
    ''' <summary>
    ''' CheckDeviceHash compares the number in a log line's first field against these values to find
    ''' the device type. TOPSENS, TOPSENSLSN and PROSENSLSN each accept two numbers, and every other
    ''' type accepts one.
    ''' </summary>
    Private Const mintHASH_TOPSENS As Integer = 37097
    Private Const mintHASH_TOPSENS002 As Integer = 42488
    Private Const mintHASH_PROSENSTP3 As Integer = 22715
    Private Const mintHASH_PROSENSTP4 As Integer = 58245
    Private Const mintHASH_PROSENSTP5 As Integer = 62173
    Private Const mintHASH_RACKSENS As Integer = 1946
    Private Const mintHASH_MICROSENS As Integer = 60823
    Private Const mintHASH_MICROSENSLSN As Integer = 30817
    Private Const mintHASH_TOPSENSLSN As Integer = 10750
    Private Const mintHASH_PROSENSLSN As Integer = 12087
    Private Const mintHASH_TOPSENSLSNB As Integer = 44810
    Private Const mintHASH_PROSENSLSNB As Integer = 43459
    Private Const mintHASH_RACKSENSPSW As Integer = 28974

    ''' <summary>
    ''' Daily files are named with eight digits plus this extension, and lines are split at tabs.
    ''' </summary>
    Private Const mstrFILEEXTENSION As String = ".txt"
    Private Const mstrDELIMETER As String = vbTab

    ''' <summary>
    ''' These markers overwrite an entry of mudtData.strFile during loading, so RunWorkerCompleted
    ''' can tell a missing file from one that produced no device data.
    ''' </summary>
    Private Const mstrERRMISSING As String = "missing"
    Private Const mstrERRINVALID As String = "invalid"

    ''' <summary>
    ''' Visual Basic array bounds are inclusive, so maGrid and maGridFilter each hold 500001
    ''' entries, indices 0 to 500000.
    ''' </summary>
    Private Const mlngMAXELEMENTS As Long = 500000

#End Region
#Region " Enums: "

    ''' <summary>
    ''' The values also index intNumOfDevices(11) in the worker. Index 0 (UNKNOWN) is left out when
    ''' the per-file device total is summed.
    ''' </summary>
    Public Enum DEVICE
        'go from 0 to 11
        UNKNOWN = 0
        SUPERSENS = 1
        TOPSENS = 2
        PROSENSTP3 = 3
        PROSENSTP4 = 4
        PROSENSTP5 = 5
        RACKSENS = 6
        MICROSENS = 7
        MICROSENSLSN = 8
        TOPSENSLSN = 9
        PROSENSLSN = 10
        RACKSENSPSW = 11
    End Enum

    ''' <summary>
    ''' Stored in StructGrid.intEventType and in hidden grid column 7. EventFilter uses it to pick a
    ''' check box, and Highlighter uses it to pick a row colour.
    ''' </summary>
    Public Enum ETYPE
        INTERN = 0
        ALARMS = 1
        FAULTS = 2
        STATES = 3
    End Enum

    ''' <summary>
    ''' SetStatusLine shows exactly one of four stacked pictures for OK, NONE, INFO and
    ''' INFOCLICKABLE, and hides all four for any other value.
    ''' </summary>
    Public Enum STATUSICON
        OK = 0
        NONE = 1
        INFO = 2
        INFOCLICKABLE = 3
    End Enum

#End Region
#Region " Structures: "

    ''' <summary>
    ''' strFile and strDate are parallel arrays that ShowTime rebuilds on every load. Index 0 is the
    ''' day before the chosen start day, and indices 1 and up are the days shown. The worker
    ''' replaces a strFile entry with mstrERRMISSING or mstrERRINVALID when that day cannot be used.
    ''' </summary>
    Friend Structure StructDataInfo
        Friend strDir As String
        Friend strDate() As String
        Friend strFile() As String
    End Structure

    ''' <summary>
    ''' One decoded event. intNum is the 1-based row number; an entry whose intNum is 0 counts as
    ''' empty and ShowDataset skips it. intDevice holds a DEVICE value and intEventType an ETYPE
    ''' value.
    ''' </summary>
    Friend Structure StructGrid
        Friend intNum As Integer

        Friend strDate As String
        Friend intDevice As Integer
        Friend strSerialDev As String
        Friend strSerialEve As String
        Friend strText As String
        Friend strValue As String
        Friend intEventType As Integer
    End Structure

#End Region

    'Data color:
    Private mobjColorFilterAlarms As System.Drawing.Color = Drawing.Color.Red
    ''' <summary>
    ''' Highlighter paints whole rows in these colours: alarm rows get white text on red, and fault
    ''' and internal rows get black text.
    ''' </summary>
    Private mobjColorFilterFaults As System.Drawing.Color = Drawing.Color.Yellow
    Private mobjColorFilterIntern As System.Drawing.Color = Drawing.Color.Gainsboro
    'Data info (current folder and files):
    Private mudtData As StructDataInfo
    'Data filter:
    Private maGrid(mlngMAXELEMENTS) As StructGrid
    ''' <summary>
    ''' maGrid receives every decoded row, and maGridFilter mirrors it index by index. EventFilter
    ''' either copies an entry across or sets its intNum to 0, so index positions always line up
    ''' between the two arrays.
    ''' </summary>
    Private maGridFilter(mlngMAXELEMENTS) As StructGrid
    ''' <summary>
    ''' Index of the last filled maGrid entry. -1 means no rows, and RunWorkerCompleted numbers
    ''' entries 0 to mlngCount.
    ''' </summary>
    Private mlngCount As Long = -1
    'Arguments:
    Private mblnStartUp As Boolean = True
    ''' <summary>
    ''' Filled by ParseCommandLineArgs from "argN=value" arguments. An argument that does not match
    ''' a prefix leaves its field as an empty string.
    ''' </summary>
    Private mstrArg1 As String = ""
    Private mstrArg2 As String = ""
    Private mstrArg3 As String = ""
    Private mstrArg4 As String = ""
    'Version:
    Private mintMajor As Integer
    Private mintMinor As Integer
    Private mintBuild As Integer
    Private mintRevis As Integer
    Friend gstrAppVersion As String
    Friend gstrAppBuild As String
    Friend gstrCopyright As String
    Friend gstrCompany As String
    'Program:
    Private mstrMiss As String
    ''' <summary>
    ''' Counts lines whose checksum test returned non-zero during the current load. DoWork resets
    ''' it, and a positive value adds a read-error note to the result message.
    ''' </summary>
    Private mintReadErrors As Integer
    ''' <summary>
    ''' Record the start time, stop time and duration of one DoWork run.
    ''' </summary>
    Private debugZeitStart As Date
    Private debugZeitStopp As Date
    Private debugZeitDiff As TimeSpan

    ''' <summary>
    ''' The command line is parsed first. The UI culture is then set before InitializeComponent, so
    ''' the controls and frmStrings texts created afterwards are built under the chosen language.
    ''' </summary>
    Public Sub New()

        ParseCommandLineArgs()

        Try
            ' A setting that cannot be read or converted raises here. It is swallowed, leaving the
            ' thread's UI culture unchanged.
            LoadProgramLanguage(CInt(My.Settings.CultureNumber))
        Catch ex As Exception

        End Try

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Matching is case-insensitive only on the prefix, because the value is cut from the original
    ''' argument and keeps its case. When a prefix repeats, the last argument wins; for example
    ''' "ARG1=a arg1=B" leaves mstrArg1 = "B".
    ''' </summary>
    Private Sub ParseCommandLineArgs()
        Const strARGPREFIX1 As String = "arg1="
        Const strARGPREFIX2 As String = "arg2="
        Const strARGPREFIX3 As String = "arg3="
        Const strARGPREFIX4 As String = "arg4="

        For Each ARG As String In My.Application.CommandLineArgs
            If ARG.ToLower.StartsWith(strARGPREFIX1) Then
                mstrArg1 = ARG.Remove(0, strARGPREFIX1.Length)
            End If
            If ARG.ToLower.StartsWith(strARGPREFIX2) Then
                mstrArg2 = ARG.Remove(0, strARGPREFIX2.Length)
            End If
            If ARG.ToLower.StartsWith(strARGPREFIX3) Then
                mstrArg3 = ARG.Remove(0, strARGPREFIX3.Length)
            End If
            If ARG.ToLower.StartsWith(strARGPREFIX4) Then
                mstrArg4 = ARG.Remove(0, strARGPREFIX4.Length)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Setting 1 selects German and 2 selects English (UK). Any other value keeps the system UI
    ''' culture when it is de-DE or en-GB and otherwise switches to en-GB. The function returns
    ''' False whenever the stored number was not 1 or 2, or when setting the culture failed.
    ''' </summary>
    Friend Function LoadProgramLanguage(ByVal intCultureNumber As Object) As Boolean

        'intCultureNumber: 1=German; 2=English
        Dim blnReturn As Boolean = True
        Dim strActualSystemCulture As String
        Try
            ' intCultureNumber is an Object, so each Case compares it to 1 or 2 after conversion.
            ' A value that cannot be compared raises and lands in the Catch.
            Select Case intCultureNumber
                Case 1
                    Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("de-DE", False)
                Case 2
                    Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-GB", False)
                Case Else
                    strActualSystemCulture = System.Globalization.CultureInfo.CurrentUICulture.Name
                    Select Case strActualSystemCulture
                        Case "de-DE"
                            'nothing
                        Case "en-GB"
                            'nothing
                        Case Else
                            Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-GB", False)
                    End Select
                    blnReturn = False
            End Select
        Catch ex As Exception
            Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-GB", False)
            blnReturn = False
        End Try

        Return blnReturn
    End Function

    ''' <summary>
    ''' mblnStartUp stays True for the whole load, so filter check-box handlers raised while
    ''' controls are set up do not run EventFilter on empty data.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mblnStartUp = True

        'program:
        mintMajor = My.Application.Info.Version.Major
        mintMinor = My.Application.Info.Version.Minor
        mintBuild = My.Application.Info.Version.Build
        mintRevis = My.Application.Info.Version.Revision
        gstrAppBuild = My.Application.Info.Description
        gstrCopyright = My.Application.Info.Copyright
        ' Major is printed without padding, while minor and build are padded to two digits. For
        ' example, version 1.5.7 becomes "V1.05.07"; the revision is read but not shown.
        gstrAppVersion = "V" & Format(mintMajor, "0") & "." & Format(mintMinor, "00") & "." & Format(mintBuild, "00")
        gstrCompany = "ZENLALIO Group GmbH"

        'Information window:
        frmInfo.picTelrilor.Image = frmInfo.picWAGTelrilor.Image

        'Adapting the titles:
        Me.Text = frmStrings.Label1.Text
        ' Menu captions come from labels on frmStrings, so they follow the culture chosen in the
        ' constructor.
        ProgrammToolStripMenuItem.Text = frmStrings.Label19.Text
        BeendenToolStripMenuItem.Text = frmStrings.Label20.Text

        BearbeitenToolStripMenuItem.Text = frmStrings.Label28.Text
        KopierenInZwischenablageToolStripMenuItem.Text = frmStrings.Label29.Text
        AllesKopierenInZwischenablageToolStripMenuItem.Text = frmStrings.Label30.Text
        KopierenInZwischenablageToolStripMenuItem1.Text = frmStrings.Label29.Text
        AllesKopierenInZwischenablageToolStripMenuItem1.Text = frmStrings.Label30.Text

        EinstellungenToolStripMenuItem.Text = frmStrings.Label21.Text
        SpracheToolStripMenuItem.Text = frmStrings.Label22.Text

        FrageToolStripMenuItem.Text = "?"
        InfoToolStripMenuItem.Text = frmStrings.Label23.Text
        'Gridview1:
        With Gridview1
            'datagridview add columns:
            .Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() _
            {New System.Windows.Forms.DataGridViewTextBoxColumn(), _
             New System.Windows.Forms.DataGridViewTextBoxColumn(), _
             New System.Windows.Forms.DataGridViewTextBoxColumn(), _
             New System.Windows.Forms.DataGridViewTextBoxColumn(), _
             New System.Windows.Forms.DataGridViewTextBoxColumn(), _
             New System.Windows.Forms.DataGridViewTextBoxColumn(), _
             New System.Windows.Forms.DataGridViewTextBoxColumn(), _
             New System.Windows.Forms.DataGridViewTextBoxColumn()})
            ' Rows are read-only and selected as whole rows, with several at once allowed, so both
            ' copy commands work on complete rows.
            .ReadOnly = True
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .AllowUserToResizeRows = False
            .AutoSize = False
            .MultiSelect = True
            ' Copies always start with the header row, whether one row or the whole grid is
            ' copied.
            .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
            'datagridview name columns:
            .Columns(0).Name = "Column1"
            .Columns(1).Name = "Column2"
            .Columns(2).Name = "Column3"
            .Columns(3).Name = "Column4"
            .Columns(4).Name = "Column5"
            .Columns(5).Name = "Column6"
            .Columns(6).Name = "Column7"
            .Columns(7).Name = "Column8"
            'datagridview header:
            .Columns(0).HeaderText = frmStrings.Label2.Text
            .Columns(1).HeaderText = frmStrings.Label3.Text
            .Columns(2).HeaderText = frmStrings.Label6.Text
            .Columns(3).HeaderText = frmStrings.Label4.Text
            .Columns(4).HeaderText = frmStrings.Label5.Text
            .Columns(5).HeaderText = frmStrings.Label7.Text
            .Columns(6).HeaderText = frmStrings.Label8.Text
            ' Column 7 holds the ETYPE number. Highlighter reads it through Cells(7), and it is
            ' hidden just below.
            .Columns(7).HeaderText = "Event type"
            'datagridview width:
            .Columns(1).Width = 150
            .Columns(2).Width = 170
            .Columns(3).Width = 100
            .Columns(4).Width = 100
            .Columns(5).Width = 300
            .Columns(6).Width = 90
            .Columns(7).Width = .Columns(7).MinimumWidth
            ' Column 0 takes whatever width is left. The six fixed widths add up to 910, so a grid
            ' 1000 pixels wide gives column 0 a width of 1000 - 910 - 3 = 87. The hidden column 7
            ' is not subtracted.
            .Columns(0).Width = Gridview1.Width - .Columns(1).Width - .Columns(2).Width - .Columns(3).Width - _
                                .Columns(4).Width - .Columns(5).Width - .Columns(6).Width - 3
            .Columns(7).Visible = False
        End With

        'status line:
        With picOK
            ' The four status pictures are stacked at picOK's position, so SetStatusLine can
            ' switch icons just by changing which one is visible.
            picNone.Left = .Left
            picNone.Top = .Top
            picInfo.Left = .Left
            picInfo.Top = .Top
            picInfoClickable.Left = .Left
            picInfoClickable.Top = .Top
        End With

        SetStatusLine(frmStrings.Label25.Text, STATUSICON.INFO)

        'show nothing:
        objProgressBar.Visible = False

        'form design:
        FolderNotSelected()

        mblnStartUp = False
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The culture setting is read before and after the language dialog, and a restart dialog
    ''' appears only if the number changed. The new culture takes effect only in a new process,
    ''' because LoadProgramLanguage runs in the constructor.
    ''' </summary>
    Private Sub SpracheToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpracheToolStripMenuItem.Click
        Dim bytCultureNumber As Byte
        Try
            ' If the setting cannot be read, bytCultureNumber stays 0, so any valid choice
            ' afterwards counts as a change.
            bytCultureNumber = My.Settings.CultureNumber
        Catch ex As Exception

        End Try
        frmLanguage.ShowDialog()
        Try
            If Not bytCultureNumber = My.Settings.CultureNumber Then
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
                frmRestart.ShowDialog()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click
        frmInfo.ShowDialog()
    End Sub

    ''' <summary>
    ''' CInt converts the spaceless first field. Text that is not a number raises, and the Catch
    ''' turns that into UNKNOWN, just like a number not listed among the constants.
    ''' </summary>
    Private Function CheckDeviceHash(ByVal strHash As Object) As Integer
        Dim intReturn As Integer

        Try
            Select Case CInt(strHash)
                Case mintHASH_SUPERSENS

                    intReturn = DEVICE.SUPERSENS
                Case mintHASH_TOPSENS, mintHASH_TOPSENS002

                    intReturn = DEVICE.TOPSENS
                Case mintHASH_PROSENSTP3

                    intReturn = DEVICE.PROSENSTP3
                Case mintHASH_PROSENSTP4

                    intReturn = DEVICE.PROSENSTP4
                Case mintHASH_PROSENSTP5
                    intReturn = DEVICE.PROSENSTP5
                Case mintHASH_RACKSENS
                    intReturn = DEVICE.RACKSENS
                Case mintHASH_MICROSENS
                    intReturn = DEVICE.MICROSENS
                Case mintHASH_MICROSENSLSN
                    intReturn = DEVICE.MICROSENSLSN
                Case mintHASH_TOPSENSLSN, mintHASH_TOPSENSLSNB
                    intReturn = DEVICE.TOPSENSLSN
                Case mintHASH_PROSENSLSN, mintHASH_PROSENSLSNB
                    intReturn = DEVICE.PROSENSLSN
                Case mintHASH_RACKSENSPSW
                    intReturn = DEVICE.RACKSENSPSW
                Case Else
                    intReturn = DEVICE.UNKNOWN
            End Select
        Catch ex As Exception
            intReturn = DEVICE.UNKNOWN
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Maps a DEVICE value to its display name for grid column 2. Any value outside 1 to 11 gives
    ''' "Unknown".
    ''' </summary>
    Friend Function GetDeviceName(ByVal intDevNum As Integer) As String
        Dim strReturn As String

        Select Case intDevNum
            Case DEVICE.SUPERSENS
                strReturn = "TELRILOR SUPER·SENS"
            Case DEVICE.TOPSENS
                strReturn = "TELRILOR TOP·SENS"
            Case DEVICE.PROSENSTP3
                strReturn = "TELRILOR PRO·SENS TP3"
            Case DEVICE.PROSENSTP4
                strReturn = "TELRILOR PRO·SENS TP4"
            Case DEVICE.PROSENSTP5
                strReturn = "TELRILOR PRO·SENS TP5"
            Case DEVICE.RACKSENS
                strReturn = "TELRILOR RACK·SENS"

            Case DEVICE.MICROSENS
                strReturn = "TELRILOR MICRO·SENS"
            Case DEVICE.MICROSENSLSN
                strReturn = "TELRILOR MICRO·SENS LSNi"
            Case DEVICE.TOPSENSLSN
                strReturn = "TELRILOR TOP·SENS LSNi"
            Case DEVICE.PROSENSLSN
                strReturn = "TELRILOR PRO·SENS LSNi"
            Case DEVICE.RACKSENSPSW
                strReturn = "TELRILOR RACK·SENS PSW"
            Case Else
                strReturn = "Unknown"
        End Select

        Return strReturn
    End Function

    ''' <summary>
    ''' Expects eight characters laid out as dd?mm?yy. Only positions 0-1, 3-4 and 6-7 are read, so
    ''' the two separator characters are never checked. The result is the DateSerial value converted
    ''' to String by Visual Basic's implicit conversion, so its text follows the current culture
    ''' rather than the input.
    ''' </summary>
    Private Function CheckDate(ByVal strDate As String) As String ' returns the date as string if valid, otherwise an empty string

        Dim intDay As Integer
        Dim intMonth As Integer
        Dim intYear As Integer
        Dim blnError As Boolean = False
        Dim blnIsLeapYear As Boolean = False

        If strDate.Length = 8 Then
            Dim strDay As String = strDate.Substring(0, 2)
            Dim strMonth As String = strDate.Substring(3, 2)
            Dim strYear As String = strDate.Substring(6, 2)

            ' Two-digit years are read as 2000 to 2099, so the check below for years under 2000
            ' fails only if the text is not a whole number.
            strYear = "20" & strYear
            If IsNumeric(strYear) Then
                intYear = CInt(strYear)
                If intYear >= 2000 Then
                    ' Gregorian leap-year rule. Year digits 00 give 2000, which is divisible by
                    ' 400 and is a leap year. Digits 01 give 2001, which is not divisible by 4, so
                    ' day 29 in month 2 is rejected.
                    If intYear Mod 4 = 0 Then
                        If intYear Mod 100 = 0 Then
                            If intYear Mod 400 = 0 Then
                                blnIsLeapYear = True
                            End If
                        Else
                            blnIsLeapYear = True
                        End If
                    End If
                Else 'if intYear < 2000 = error
                    blnError = True
                End If
            Else 'if strYear is no numbers = error
                blnError = True
            End If

            ' The day is first bounded to 1 to 31 and then narrowed by month. All checks run even
            ' after an error has been found, and every one of them only ever sets blnError to
            ' True.
            If IsNumeric(strDay) Then
                intDay = CInt(strDay)
                If intDay < 1 Or intDay > 31 Then
                    blnError = True
                End If
            Else 'if strDay is no numbers = error
                blnError = True
            End If

            If IsNumeric(strMonth) Then
                intMonth = CInt(strMonth)
                ' Months outside 1 to 12 are errors. Months 4, 6, 9 and 11 allow 30 days, month 2
                ' allows 28 or 29, and all others allow 31.
                Select Case intMonth
                    Case 1
                        If Not intDay <= 31 Then
                            blnError = True
                        End If
                    Case 2
                        If blnIsLeapYear Then
                            If Not intDay <= 29 Then
                                blnError = True
                            End If
                        Else
                            If Not intDay <= 28 Then
                                blnError = True
                            End If
                        End If
                    Case 3
                        If Not intDay <= 31 Then
                            blnError = True
                        End If
                    Case 4
                        If Not intDay <= 30 Then
                            blnError = True
                        End If
                    Case 5
                        If Not intDay <= 31 Then
                            blnError = True
                        End If
                    Case 6
                        If Not intDay <= 30 Then
                            blnError = True
                        End If
                    Case 7
                        If Not intDay <= 31 Then
                            blnError = True
                        End If
                    Case 8
                        If Not intDay <= 31 Then
                            blnError = True
                        End If
                    Case 9
                        If Not intDay <= 30 Then
                            blnError = True
                        End If
                    Case 10
                        If Not intDay <= 31 Then
                            blnError = True
                        End If
                    Case 11
                        If Not intDay <= 30 Then
                            blnError = True
                        End If
                    Case 12
                        If Not intDay <= 31 Then
                            blnError = True
                        End If
                    Case Else
                        blnError = True
                End Select
            Else 'if intMonth is no numbers = error
                blnError = True
            End If

            If blnError Then
                Return ""
            Else
                ' DateSerial builds a real Date here, and the String return type converts it to
                ' text.
                Return DateSerial(intYear, intMonth, intDay)
            End If

        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Expects hh?mm?ss and does not check the separators. Hours must be 0 to 23 and minutes and
    ''' seconds 0 to 59; any failure gives an empty string.
    ''' </summary>
    Private Function CheckTime(ByVal strTime As String) As String ' returns the time as string if valid, otherwise an empty string
        Dim blnError As Boolean = False
        Dim blnIsLeapYear As Boolean = False

        Dim intHour As Integer
        Dim intMinute As Integer
        Dim intSecond As Integer

        If strTime.Length = 8 Then
            Dim strHour As String = strTime.Substring(0, 2)
            Dim strMinute As String = strTime.Substring(3, 2)
            Dim strSecond As String = strTime.Substring(6, 2)

            If IsNumeric(strHour) Then
                intHour = CInt(strHour)
                If intHour < 0 Or intHour > 23 Then
                    blnError = True
                End If
            Else 'if strHour is no numbers = error
                blnError = True
            End If

            If IsNumeric(strMinute) Then
                intMinute = CInt(strMinute)
                If intMinute < 0 Or intMinute > 59 Then
                    blnError = True
                End If
            Else 'if strMinute is no numbers = error
                blnError = True
            End If

            If IsNumeric(strSecond) Then
                intSecond = CInt(strSecond)
                If intSecond < 0 Or intSecond > 59 Then
                    blnError = True
                End If
            Else 'if strSecond is no numbers = error
                blnError = True
            End If

            If blnError Then
                Return ""
            Else
                ' TimeSerial gives a Date with no date part, so the implicit conversion to String
                ' produces only the time text.
                Return TimeSerial(intHour, intMinute, intSecond)
            End If


        Else
            Return ""
        End If
    End Function

    Private Sub objFileSystemWatcher_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles objFileSystemWatcher.Created
        Call FileSystemWatcherEvent()
    End Sub

    Private Sub objFileSystemWatcher_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles objFileSystemWatcher.Deleted
        Call FileSystemWatcherEvent()
    End Sub

    Private Sub objFileSystemWatcher_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles objFileSystemWatcher.Renamed
        Call FileSystemWatcherEvent()
    End Sub

    ''' <summary>
    ''' Shared by the Created, Deleted and Renamed handlers. It asks a running load to stop, forgets
    ''' the folder and stops further watcher events, so the user has to choose a folder again.
    ''' </summary>
    Private Sub FileSystemWatcherEvent()
        Try
            ' CancelAsync only sets CancellationPending. DoWork checks that flag before each line
            ' and then ends with e.Cancel set.
            objBackgroundWorkerCheckfile.CancelAsync()
        Catch ex As Exception

        End Try
        mudtData.strDir = ""
        objFileSystemWatcher.EnableRaisingEvents = False
        ' While a cancelled worker is still busy, the controls stay disabled. RunWorkerCompleted
        ' re-enables them and, because the run was cancelled, keeps this status text.
        ShowWorkingState(objBackgroundWorkerCheckfile.IsBusy)
        SetStatusLine(frmStrings.Label11.Text, STATUSICON.NONE)
    End Sub

    ''' <summary>
    ''' The dialog calendar gets the same bolded file dates as the main calendar and starts at the
    ''' current start day. Only OK moves the start day and reloads.
    ''' </summary>
    Private Sub btnSelectDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDate.Click
        With frmCalendar
            .objMonthCalendar.RemoveAllBoldedDates()
            .objMonthCalendar.BoldedDates = objMonthCalendar.BoldedDates
            .objMonthCalendar.UpdateBoldedDates()
            frmCalendar.objMonthCalendar.SelectionStart = objDateTimePickerStartDay.Value
        End With
        If frmCalendar.ShowDialog = Windows.Forms.DialogResult.OK Then
            objDateTimePickerStartDay.Value = frmCalendar.objMonthCalendar.SelectionStart
            lstStartDay.Items.Clear()
            lstStartDay.Items.Add(objDateTimePickerStartDay.Text)
            ShowTime()
        End If

    End Sub

    ''' <summary>
    ''' Steps the start day by one day or one week, depending on the period option, and reloads
    ''' through ShowTime. btnPrevious_Click mirrors this in the other direction.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If optOneDay.Checked Then
            objDateTimePickerStartDay.Value = objDateTimePickerStartDay.Value.AddDays(1)
        Else
            objDateTimePickerStartDay.Value = objDateTimePickerStartDay.Value.AddDays(7)
        End If
        lstStartDay.Items.Clear()
        lstStartDay.Items.Add(objDateTimePickerStartDay.Text)
        ShowTime()
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        If optOneDay.Checked Then
            objDateTimePickerStartDay.Value = objDateTimePickerStartDay.Value.AddDays(-1)
        Else
            objDateTimePickerStartDay.Value = objDateTimePickerStartDay.Value.AddDays(-7)
        End If
        lstStartDay.Items.Clear()
        lstStartDay.Items.Add(objDateTimePickerStartDay.Text)
        ShowTime()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires whenever this option's state flips, in either direction, so switching
    ''' between day and week both reload.
    ''' </summary>
    Private Sub optOneWeek_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOneWeek.CheckedChanged
        ShowTime()
    End Sub

    ''' <summary>
    ''' Column1 holds row numbers and is compared as numbers. Any other column is compared as text,
    ''' with ties broken first by Column2 and then by the row number, so equal cells keep a stable
    ''' order. e.Handled is set only at the end of the Try, so if a value is missing or not numeric,
    ''' the grid falls back to its own comparison.
    ''' </summary>
    Private Sub DataGridView1_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles Gridview1.SortCompare

        Dim intReturn As Integer
        Dim lngValueA As Long
        Dim lngValueB As Long
        Dim strValueA As String
        Dim strValueB As String

        Try
            If Gridview1.Columns(e.Column.Index).Name = "Column1" Then
                strValueA = Gridview1.Rows(e.RowIndex1).Cells("Column1").Value.ToString()
                strValueB = Gridview1.Rows(e.RowIndex2).Cells("Column1").Value.ToString()
                ' Text comparison would put "10" before "9", so row numbers are converted to
                ' numbers before comparing.
                lngValueA = CInt(strValueA)
                lngValueB = CInt(strValueB)
                If lngValueA < lngValueB Then
                    intReturn = -1
                ElseIf lngValueA > lngValueB Then
                    intReturn = 1
                Else
                    intReturn = 0
                End If
                e.SortResult = intReturn
            Else
                ' String.Compare uses the current culture. Column 1 holds the text from
                ' maGrid.strDate, which is compared as text and not as a date.
                e.SortResult = System.String.Compare(e.CellValue1.ToString(), e.CellValue2.ToString())
                ' Ties are broken by Column2 unless Column2 is the column being sorted.
                If (e.SortResult = 0) = True AndAlso Gridview1.Columns(e.Column.Index).Name = "Column2" = False Then
                    e.SortResult = System.String.Compare(Gridview1.Rows(e.RowIndex1).Cells("Column2").Value.ToString(), _
                    Gridview1.Rows(e.RowIndex2).Cells("Column2").Value.ToString())
                End If
                ' A tie that remains falls back to the numeric row number, which never repeats
                ' within one load.
                If (e.SortResult = 0) = True AndAlso Gridview1.Columns(e.Column.Index).Name = "Column1" = False Then
                    strValueA = Gridview1.Rows(e.RowIndex1).Cells("Column1").Value.ToString()
                    strValueB = Gridview1.Rows(e.RowIndex2).Cells("Column1").Value.ToString()
                    lngValueA = CInt(strValueA)
                    lngValueB = CInt(strValueB)
                    If lngValueA < lngValueB Then
                        intReturn = -1
                    ElseIf lngValueA > lngValueB Then
                        intReturn = 1
                    Else
                        intReturn = 0
                    End If
                    e.SortResult = intReturn
                End If
            End If
            e.Handled = True
        Catch Ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each filter check box rebuilds maGridFilter and the grid through EventFilter, unless the
    ''' form is still loading.
    ''' </summary>
    Private Sub chkFilterAlarms_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterAlarms.CheckedChanged
        If mblnStartUp Then Exit Sub
        Call EventFilter()

    End Sub

    Private Sub chkFilterFaults_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterFaults.CheckedChanged
        If mblnStartUp Then Exit Sub
        Call EventFilter()

    End Sub

    Private Sub chkFilterStates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterStates.CheckedChanged
        If mblnStartUp Then Exit Sub
        Call EventFilter()

    End Sub

    Private Sub chkFilterIntern_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterIntern.CheckedChanged
        If mblnStartUp Then Exit Sub
        Call EventFilter()

    End Sub

    ''' <summary>
    ''' The three colour legend pictures follow the check box at once. Rows are only recoloured
    ''' after start-up, when the grid may hold data.
    ''' </summary>
    Private Sub chkHighlighter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHighlighter.CheckedChanged
        If chkHighlighter.Checked Then
            picFilterAlarms.Visible = True
            picFilterFaults.Visible = True
            picFilterIntern.Visible = True
        Else
            picFilterAlarms.Visible = False
            picFilterFaults.Visible = False
            picFilterIntern.Visible = False
        End If
        If mblnStartUp Then Exit Sub
        Call HighlightAll()
    End Sub

    ''' <summary>
    ''' Highlighter recolours one row, and this method loops it over every row. ShowDataset calls it
    ''' after filling the grid.
    ''' </summary>
    Private Sub HighlightAll()
        Dim i As Integer

        With Gridview1
            For i = 0 To .Rows.Count - 1
                Call Highlighter(i)
            Next
        End With
    End Sub

    ''' <summary>
    ''' The row's type is read from hidden cell 7, so this only works after ShowDataset has written
    ''' intEventType there. State rows and any unlisted type get black on white, the same as when
    ''' highlighting is off.
    ''' </summary>
    Private Sub Highlighter(ByVal intRow As Integer)
        Dim i As Integer
        Dim intColumn As Integer

        With Gridview1
            intColumn = .ColumnCount - 1
            If chkHighlighter.Checked Then
                If .Rows(intRow).Cells(7).Value = ETYPE.ALARMS Then ' filter Alarms
                    For i = 0 To intColumn
                        .Rows(intRow).Cells(i).Style.ForeColor = System.Drawing.Color.White
                        .Rows(intRow).Cells(i).Style.BackColor = mobjColorFilterAlarms
                    Next
                ElseIf .Rows(intRow).Cells(7).Value = ETYPE.FAULTS Then ' filter Faults:
                    For i = 0 To intColumn
                        .Rows(intRow).Cells(i).Style.ForeColor = System.Drawing.Color.Black
                        .Rows(intRow).Cells(i).Style.BackColor = mobjColorFilterFaults
                    Next
                ElseIf .Rows(intRow).Cells(7).Value = ETYPE.INTERN Then ' filter intern:
                    For i = 0 To intColumn
                        .Rows(intRow).Cells(i).Style.ForeColor = System.Drawing.Color.Black
                        .Rows(intRow).Cells(i).Style.BackColor = mobjColorFilterIntern
                    Next
                Else ' filter states:
                    For i = 0 To intColumn
                        .Rows(intRow).Cells(i).Style.ForeColor = System.Drawing.Color.Black
                        .Rows(intRow).Cells(i).Style.BackColor = System.Drawing.Color.White
                    Next
                End If
            Else
                For i = 0 To intColumn
                    .Rows(intRow).Cells(i).Style.ForeColor = System.Drawing.Color.Black
                    .Rows(intRow).Cells(i).Style.BackColor = System.Drawing.Color.White
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Puts the form into its "no folder" state. The file count shows 0, and period, filter, grid
    ''' and the edit menu are disabled.
    ''' </summary>
    Private Sub FolderNotSelected()
        lblNumOfFiles.Text = 0
        lblNumOfFiles.Enabled = False
        lblFoundFilesLeg.Enabled = False
        fraPeriodOfTime.Enabled = False
        fraEventFilter.Enabled = False
        Gridview1.Enabled = False

        BearbeitenToolStripMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Re-enables the controls that FolderNotSelected turned off, except the edit menu. The edit
    ''' menu comes back through ShowWorkingState(False).
    ''' </summary>
    Private Sub FolderSelected()
        lblNumOfFiles.Enabled = True
        lblFoundFilesLeg.Enabled = True
        fraPeriodOfTime.Enabled = True
        fraEventFilter.Enabled = True
        Gridview1.Enabled = True

    End Sub

    ''' <summary>
    ''' One switch for everything the user could use to start another load or change the data while
    ''' the worker runs. The progress bar is shown only while working.
    ''' </summary>
    Private Sub ShowWorkingState(ByVal blnIsWorking As Boolean)
        objProgressBar.Visible = blnIsWorking
        btnOpenFolder.Enabled = Not blnIsWorking
        optOneDay.Enabled = Not blnIsWorking
        optOneWeek.Enabled = Not blnIsWorking
        btnSelectDate.Enabled = Not blnIsWorking
        btnPrevious.Enabled = Not blnIsWorking
        btnNext.Enabled = Not blnIsWorking
        chkHighlighter.Enabled = Not blnIsWorking
        chkFilterAlarms.Enabled = Not blnIsWorking
        chkFilterFaults.Enabled = Not blnIsWorking
        chkFilterStates.Enabled = Not blnIsWorking
        chkFilterIntern.Enabled = Not blnIsWorking
        Gridview1.Enabled = Not blnIsWorking

        BearbeitenToolStripMenuItem.Enabled = Not blnIsWorking

    End Sub

    ''' <summary>
    ''' The watcher is turned off while its path changes and turned back on for the new folder. If
    ''' anything fails, the old path and the old on/off state are restored, and mudtData.strDir
    ''' keeps its previous value.
    ''' </summary>
    Private Sub btnOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFolder.Click
        Dim blnFSWState As Boolean = objFileSystemWatcher.EnableRaisingEvents
        Dim strNewFolder As String
        Dim strOldFolder As String = objFileSystemWatcher.Path

        Try
            objFolderBrowserDialog.ShowNewFolderButton = False
            If objFolderBrowserDialog.ShowDialog() = DialogResult.OK Then
                strNewFolder = objFolderBrowserDialog.SelectedPath
                objFileSystemWatcher.EnableRaisingEvents = False
                objFileSystemWatcher.Path = strNewFolder
                objFileSystemWatcher.EnableRaisingEvents = True

                mudtData.strDir = strNewFolder
                lblFolder.Text = mudtData.strDir
                Call FolderSelected()
                ' CheckFolder bolds the calendar days and, when files exist, asks for a start day
                ' and triggers the first load.
                CheckFolder()
            End If
        Catch ex As Exception
            Try
                objFileSystemWatcher.EnableRaisingEvents = False
                objFileSystemWatcher.Path = strOldFolder
                objFileSystemWatcher.EnableRaisingEvents = blnFSWState
            Catch exx As Exception

            End Try

        End Try


    End Sub

    ''' <summary>
    ''' Scans only the top level of the folder for eight-character names with the log extension. It
    ''' bolds each day that can be parsed and counts those days, then copies the count and the
    ''' bolded dates to frmFolderDetails and lets the user pick the start day there.
    ''' </summary>
    Private Sub CheckFolder()
        Dim strFile As String
        Dim intFileCount As Integer = 0
        Dim strFileName As String

        ' 12 is the length of an eight-character name plus the four-character extension.
        Dim intNameAndExtensionLength As Integer = 12

        Dim strYear As String
        Dim strMonth As String
        Dim strDay As String

        Dim intYear As Integer
        Dim intMonth As Integer
        Dim intDay As Integer

        Dim dateBolded As Date

        ShowWorkingState(True)

        objMonthCalendar.RemoveAllBoldedDates()

        Try
            For Each strFile In My.Computer.FileSystem.GetFiles(mudtData.strDir, FileIO.SearchOption.SearchTopLevelOnly, "????????" & mstrFILEEXTENSION)
                Try
                    ' Cuts the eight name characters off the end of the full path. For a path
                    ' ending in the name plus ".txt", this takes the 12 last characters and drops
                    ' the 4 extension characters.
                    strFileName = strFile.Substring(strFile.Length - intNameAndExtensionLength, intNameAndExtensionLength - mstrFILEEXTENSION.Length)
                    ' Characters 0-1 are the two-digit year, 2-3 the month and 4-5 the day. The
                    ' last two characters are not read.
                    If IsNumeric(strFileName) Then
                        strYear = "20" & strFileName.Substring(0, 2)
                        strMonth = strFileName.Substring(2, 2)
                        strDay = strFileName.Substring(4, 2)
                        intYear = CInt(strYear)
                        intMonth = CInt(strMonth)
                        intDay = CInt(strDay)

                        ' A name whose digits do not form a real date makes New Date raise. The
                        ' inner Catch then skips that file without counting it.
                        dateBolded = New Date(intYear, intMonth, intDay)
                        objMonthCalendar.AddBoldedDate(dateBolded)
                        intFileCount += 1
                    End If

                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try

        ' Controls are re-enabled before the dialog opens, even when no file was found.
        objMonthCalendar.UpdateBoldedDates()
        ShowWorkingState(False)
        lblNumOfFiles.Text() = intFileCount

        With frmFolderDetails
            .lblNumOfFiles.Text() = intFileCount
            .objMonthCalendar.RemoveAllBoldedDates()
            .objMonthCalendar.BoldedDates = objMonthCalendar.BoldedDates
            .objMonthCalendar.UpdateBoldedDates()
        End With
        ' With no files, only the status line changes. Otherwise the chosen calendar day becomes
        ' the start day and a load begins.
        If intFileCount = 0 Then
            SetStatusLine(frmStrings.Label13.Text, STATUSICON.NONE)
        Else
            frmFolderDetails.ShowDialog()
            objDateTimePickerStartDay.Value = frmFolderDetails.objMonthCalendar.SelectionStart
            lstStartDay.Items.Clear()
            lstStartDay.Items.Add(objDateTimePickerStartDay.Text)
            ShowTime()
        End If
    End Sub

    ''' <summary>
    ''' Builds the file list for the chosen period and starts the background load. With one day,
    ''' entries 0 and 1 exist; with one week, entries 0 to 7. Entry 0 is always the day before the
    ''' start day.
    ''' </summary>
    Private Sub ShowTime()
        Dim i As Integer
        Dim strFile As String
        Dim intEnd As Integer

        ' A forgotten or vanished folder stops the load here and leaves the grid as it is.
        If Not My.Computer.FileSystem.DirectoryExists(mudtData.strDir) Then
            SetStatusLine(frmStrings.Label11.Text, STATUSICON.NONE)
            Exit Sub
        End If

        If optOneDay.Checked Then
            intEnd = 1
            ReDim mudtData.strFile(intEnd)
            ReDim mudtData.strDate(intEnd)
        Else
            intEnd = 7
            ReDim mudtData.strFile(intEnd)
            ReDim mudtData.strDate(intEnd)
        End If


        For i = 0 To mudtData.strFile.GetUpperBound(0)

            With objDateTimePickerPreload
                ' AddDays(i - 1) makes entry 0 the day before the start day and entry 1 the start
                ' day itself.
                .Value = objDateTimePickerStartDay.Value.AddDays(i - 1)
                ' The name is the four-digit year, month and day followed by "00". Substring(2)
                ' then drops the century, which gives the same eight-digit pattern that
                ' CheckFolder parses.
                strFile = Format(.Value.Year, "0000") & Format(.Value.Month, "00") & Format(.Value.Day, "00") & "00"
                strFile = strFile.Substring(2) & mstrFILEEXTENSION
                strFile = My.Computer.FileSystem.CombinePath(mudtData.strDir, strFile)
                mudtData.strFile(i) = strFile
                ' strDate keeps the day in the culture's short date form for the result messages
                ' in RunWorkerCompleted.
                mudtData.strDate(i) = Format(.Value, "Short Date")
            End With

        Next

        ShowWorkingState(True)

        'data grid view and event filter:
        Gridview1.Rows.Clear()
        mlngCount = -1

        For i = 0 To maGrid.GetUpperBound(0)
            maGrid(i).intNum = 0
            maGridFilter(i).intNum = 0
            maGrid(i).strDate = ""
            maGridFilter(i).strDate = ""
            maGrid(i).intDevice = 0
            maGridFilter(i).intDevice = 0
            maGrid(i).strSerialDev = ""
            maGridFilter(i).strSerialDev = ""
            maGrid(i).strSerialEve = ""
            maGridFilter(i).strSerialEve = ""
            maGrid(i).strText = ""
            maGridFilter(i).strText = ""
            maGrid(i).strValue = ""
            maGridFilter(i).strValue = ""
            maGrid(i).intEventType = 0
            maGridFilter(i).intEventType = 0
        Next

        ' The decoder modules are reset before each load, because DoWork feeds them one file after
        ' another in day order.
        modTSS.RestartClasses()
        modTTS.RestartClasses()
        modTP3.RestartClasses()
        modTP4.RestartClasses()
        modTP5.RestartClasses()
        modTPLSN.RestartClasses()
        modTTSLSN.RestartClasses()
        modTMS.RestartClasses()
        modTMSLSN.RestartClasses()
        modTRS.RestartClasses()

        ' RunWorkerAsync raises if the worker is still busy. ShowWorkingState(True) above has
        ' already disabled every control that leads here.
        objBackgroundWorkerCheckfile.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It reads the files in strFile order, so the day before the start
    ''' day comes first. Each line must pass the checksum test and the device, date, time and
    ''' event-ID checks before it reaches a decoder. Decoders append to maGrid through mlngCount and
    ''' return how many devices the line added.
    ''' </summary>
    Private Sub objBackgroundWorkerCheckfile_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles objBackgroundWorkerCheckfile.DoWork
        Dim i As Integer = 0
        Dim intNumOfOldDevices As Integer
        Dim intNumOfNewDevices As Integer
        Dim lngOldCount As Long
        Dim lngMeddleCount As Long
        Dim lngNewCount As Long = 0
        Dim lngLineCount As Long = 0
        Dim intDeviceTypeCheck As Integer
        Dim intPreviousNewDevice As Integer = 0
        Dim blnIsNewDevice As Boolean = False
        ' Per-file tally of devices added, indexed by DEVICE value. It is cleared at the start of
        ' each file.
        Dim intNumOfDevices(11) As Integer
        Dim abytLine As Byte()
        Dim abytChecksum As Byte()
        Dim intPos As Integer

        debugZeitStart = Now
        mintReadErrors = 0

        For i = 0 To mudtData.strFile.GetUpperBound(0)
            If My.Computer.FileSystem.FileExists(mudtData.strFile(i)) Then
                'reset number of devices:
                For n = 0 To intNumOfDevices.GetUpperBound(0)
                    intNumOfDevices(n) = 0
                Next

                ' Using closes the file even when a cancellation leaves the loop through Exit Sub.
                Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(mudtData.strFile(i))
                    With MyReader
                        .SetDelimiters(New String() {mstrDELIMETER})
                        Dim currentRow As String()
                        Dim strLine As String
                        Dim intCRCResult As Integer

                        While Not MyReader.EndOfData
                            If objBackgroundWorkerCheckfile.CancellationPending Then
                                e.Cancel = True
                                Exit Sub
                            End If
                            lngLineCount += 1
                            strLine = MyReader.ReadLine()
                            ' The line is split by hand at each tab, so currentRow(0) is the
                            ' device field and the last element is the checksum field.
                            currentRow = strLine.Split(CChar(mstrDELIMETER))
                            ' -1 marks the line as not verified. Only lines that set intCRCResult
                            ' to 0 below reach the decoders.
                            intCRCResult = -1

                            '-----------------------------------------------------------
                            '-----------------------------------------------------------
                            Try
                                Dim intCoveredLength As Integer
                                Dim intLineLength As Integer
                                Dim intChecksumLength As Integer
                                'test für rest
                                intLineLength = strLine.Length
                                ' For a line with no tab, the whole line is the last field, so
                                ' intCoveredLength becomes 0 and the line fails the length test
                                ' below.
                                intChecksumLength = currentRow(currentRow.GetUpperBound(0)).Length

                                ' intCoveredLength is everything up to and including the last
                                ' tab, i.e. the part the checksum covers. For example, a
                                ' 40-character line ending in a 5-digit checksum field gives
                                ' 40 - 5 = 35.
                                intCoveredLength = intLineLength - intChecksumLength

                                'TopSens//ProSens min 10 weil es sonst beim einlesen der header probleme gibt
                                If intCoveredLength > 10 And IsNumeric(currentRow(currentRow.GetUpperBound(0))) = True Then
                                    Dim uintChecksum As UInt16

                                    ' A checksum field above 65535, or one that is negative,
                                    ' cannot become a UInt16. It raises here, and the Catch leaves
                                    ' intCRCResult at -1, so the line is dropped.
                                    uintChecksum = currentRow(currentRow.GetUpperBound(0))
                                    ' The buffer holds intCoveredLength character bytes followed
                                    ' by 2 checksum bytes. For 35 covered characters that is 37
                                    ' bytes, indices 0 to 36.
                                    ReDim abytLine(intCoveredLength - 1 + 2)

                                    ' Each character's code is stored as one byte. A character
                                    ' whose code is above 255 does not fit in a Byte; that raises,
                                    ' and the line is dropped with intCRCResult still -1.
                                    For intPos = 0 To abytLine.GetUpperBound(0) - 2
                                        abytLine(intPos) = AscW(strLine.Substring(intPos, 1))
                                    Next

                                    ' GetBytes follows the machine byte order. On little-endian
                                    ' Windows, abytChecksum(0) is the low byte.
                                    abytChecksum = BitConverter.GetBytes(uintChecksum)

                                    ' The checksum is appended high byte first and low byte last.
                                    abytLine(abytLine.GetUpperBound(0)) = abytChecksum(0)
                                    abytLine(abytLine.GetUpperBound(0) - 1) = abytChecksum(1)

                                    ' Only a result of 0 lets the line through. Any other result
                                    ' is counted as a read error, and the line is skipped.
                                    intCRCResult = modChecksum.CRCCheck(abytLine, 0, abytLine.GetUpperBound(0))
                                    If intCRCResult <> 0 Then
                                        mintReadErrors = mintReadErrors + 1
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                            '--------------------------------------------------------
                            '--------------------------------------------------------

                            If intCRCResult = 0 Then

                                ' Spaces are removed before the device field is looked up, so
                                ' padded fields still match.
                                intDeviceTypeCheck = CheckDeviceHash(currentRow(0).Replace(" ", ""))

                                ' The line needs at least 12 fields, indices 0 to 11 or more,
                                ' because the decoders receive the whole row.
                                If intDeviceTypeCheck > 0 And currentRow.GetUpperBound(0) > 10 Then
                                    Dim strDay As String = currentRow(1)
                                    Dim strTime As String = currentRow(2)
                                    Dim strEventID As String = currentRow(3)

                                    strDay = strDay.Replace(" ", "")
                                    strTime = strTime.Replace(" ", "")
                                    strEventID = strEventID.Replace(" ", "")

                                    strDay = CheckDate(strDay)
                                    strTime = CheckTime(strTime)

                                    ' The date and time must pass CheckDate and CheckTime, and the
                                    ' event ID must be exactly one character after spaces are
                                    ' removed. strDay and strTime now hold the converted text and
                                    ' not the raw fields.
                                    If Not strDay = "" And Not strTime = "" And strEventID.Length = 1 Then
                                        blnIsNewDevice = False

                                        If i = 0 Then
                                            ' For the first file, the day before, mlngCount is
                                            ' saved before every decoded line and restored after
                                            ' it. Whatever the decoder does with it, lines from
                                            ' that day do not advance the row count. They still
                                            ' update decoder state and the device tally.
                                            lngOldCount = mlngCount
                                        End If

                                        ' blnIsNewDevice is True when the last device type that
                                        ' added devices differs from this line's type. That type
                                        ' is kept in intPreviousNewDevice, and 0 means none yet.
                                        ' Every branch follows the same pattern: note the old
                                        ' tally, add the decoder's return value, and keep the new
                                        ' tally for the test below.
                                        Select Case intDeviceTypeCheck
                                            Case DEVICE.SUPERSENS
                                                'super sens:

                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.SUPERSENS)
                                                intNumOfDevices(DEVICE.SUPERSENS) += modTSS.Decoder_TSS(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.SUPERSENS, blnIsNewDevice)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.SUPERSENS)
                                            Case DEVICE.TOPSENS
                                                'top sens:

                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.TOPSENS)
                                                intNumOfDevices(DEVICE.TOPSENS) += modTTS.Decoder_TTS(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.TOPSENS, blnIsNewDevice)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.TOPSENS)
                                            Case DEVICE.PROSENSTP3
                                                'pro sens 3:

                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.PROSENSTP3)
                                                intNumOfDevices(DEVICE.PROSENSTP3) += modTP3.Decoder_TP3(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.PROSENSTP3, blnIsNewDevice)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.PROSENSTP3)
                                            Case DEVICE.PROSENSTP4
                                                'pro sens 4:

                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.PROSENSTP4)
                                                intNumOfDevices(DEVICE.PROSENSTP4) += modTP4.Decoder_TP4(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.PROSENSTP4, blnIsNewDevice)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.PROSENSTP4)
                                            Case DEVICE.PROSENSTP5
                                                'pro sens 5:

                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.PROSENSTP5)
                                                intNumOfDevices(DEVICE.PROSENSTP5) += modTP5.Decoder_TP5(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.PROSENSTP5, blnIsNewDevice)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.PROSENSTP5)
                                            Case DEVICE.RACKSENS
                                                'rack sens:

                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.RACKSENS)
                                                ' modTRS.Decoder_TRS serves both rack types. Only
                                                ' the last argument differs: 0 here and 1 for
                                                ' RACKSENSPSW.
                                                intNumOfDevices(DEVICE.RACKSENS) += modTRS.Decoder_TRS(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.RACKSENS, blnIsNewDevice, 0)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.RACKSENS)
                                            Case DEVICE.MICROSENS
                                                'micro sens:

                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.MICROSENS)
                                                intNumOfDevices(DEVICE.MICROSENS) += modTMS.Decoder_TMS(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.MICROSENS, blnIsNewDevice)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.MICROSENS)
                                            Case DEVICE.MICROSENSLSN
                                                'micro sens lsn i:
                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.MICROSENSLSN)
                                                intNumOfDevices(DEVICE.MICROSENSLSN) += modTMSLSN.Decoder_TMSLSN(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.MICROSENSLSN, blnIsNewDevice)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.MICROSENSLSN)
                                            Case DEVICE.TOPSENSLSN
                                                'top sens lsn i:
                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.TOPSENSLSN)
                                                intNumOfDevices(DEVICE.TOPSENSLSN) += modTTSLSN.Decoder_TTSLSN(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.TOPSENSLSN, blnIsNewDevice)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.TOPSENSLSN)
                                            Case DEVICE.PROSENSLSN
                                                'pro sens lsn i:
                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.PROSENSLSN)
                                                intNumOfDevices(DEVICE.PROSENSLSN) += modTPLSN.Decoder_TPLSN(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.PROSENSLSN, blnIsNewDevice)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.PROSENSLSN)
                                            Case DEVICE.RACKSENSPSW
                                                'rack sens psw:
                                                If Not intPreviousNewDevice = 0 And Not intPreviousNewDevice = intDeviceTypeCheck Then
                                                    blnIsNewDevice = True
                                                End If
                                                intNumOfOldDevices = intNumOfDevices(DEVICE.RACKSENSPSW)
                                                intNumOfDevices(DEVICE.RACKSENSPSW) += modTRS.Decoder_TRS(maGrid, mlngCount, strDay, strTime, currentRow, DEVICE.RACKSENSPSW, blnIsNewDevice, 1)
                                                ' last value of "intNumOfNewDevices"
                                                intNumOfNewDevices = intNumOfDevices(DEVICE.RACKSENSPSW)
                                            Case Else
                                                'unknown:
                                                intNumOfDevices(DEVICE.UNKNOWN) = -1
                                        End Select

                                        If i = 0 Then
                                            mlngCount = lngOldCount
                                        End If

                                        ' The previous type changes only when this line actually
                                        ' added devices. For example, a tally that goes from 2 to
                                        ' 3 makes this type the previous one.
                                        If intNumOfNewDevices > intNumOfOldDevices Then
                                            intPreviousNewDevice = intDeviceTypeCheck
                                        End If
                                    End If
                                End If
                            End If
                        End While

                    End With
                End Using
                ' Totals the devices for DEVICE values 1 to 11 in this file. If the total is zero,
                ' no line added a device, and the file is marked invalid even though it exists.
                lngMeddleCount = 0
                For n = 1 To intNumOfDevices.GetUpperBound(0)
                    lngMeddleCount = lngMeddleCount + intNumOfDevices(n)
                Next
                lngNewCount = lngNewCount + lngMeddleCount
                If lngMeddleCount = 0 Then

                    mudtData.strFile(i) = mstrERRINVALID 'File invalid

                End If
            Else
                ' A file that does not exist is marked here. RunWorkerCompleted reports it, along
                ' with the day after it.
                mudtData.strFile(i) = mstrERRMISSING 'File missing

            End If


        Next
        debugZeitStopp = Now
        debugZeitDiff = debugZeitStopp - debugZeitStart
    End Sub

    ''' <summary>
    ''' Runs back on the UI thread. A load that ran to the end is reported day by day from index 1,
    ''' because index 0 is the day before. Rows are then numbered, filtered and shown, and any
    ''' message text is also kept in mstrMiss for the clickable status icon.
    ''' </summary>
    Private Sub objBackgroundWorkerCheckfile_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles objBackgroundWorkerCheckfile.RunWorkerCompleted
        Dim i As Integer
        Dim strResult = ""
        Dim blnOneFileExists As Boolean

        ' Controls are re-enabled in every case, including errors and cancellation.
        ShowWorkingState(False)

        ' A load that raised shows its error, and a cancelled one keeps the folder-change status.
        If e.Error IsNot Nothing Then
            SetStatusLine(e.Error.Message, STATUSICON.NONE)
            Exit Sub
        ElseIf e.Cancelled Then
            Exit Sub
        End If

        blnOneFileExists = False
        ' Only the shown days count. If only the day before exists, the load still counts as "no
        ' files".
        For i = 1 To mudtData.strFile.GetUpperBound(0)
            If Not mudtData.strFile(i) = mstrERRMISSING Then
                blnOneFileExists = True
                Exit For
            End If

        Next

        If Not blnOneFileExists Then
            SetStatusLine(frmStrings.Label12.Text, STATUSICON.NONE)
            Exit Sub
        End If

        ' A shown day is reported as missing or invalid itself. If it is fine, it is reported as
        ' having a missing or invalid day before it. For example, in a week where strFile(3) is
        ' missing, day 3 gets the "missing" text and day 4 gets the "day missing" text.
        For i = 1 To mudtData.strFile.GetUpperBound(0)
            If mudtData.strFile(i) = mstrERRMISSING Then
                strResult += vbCrLf & mudtData.strDate(i) & " - " & frmStrings.Label15.Text 'missing
            ElseIf mudtData.strFile(i) = mstrERRINVALID Then
                strResult += vbCrLf & mudtData.strDate(i) & " - " & frmStrings.Label17.Text 'invalid
            ElseIf mudtData.strFile(i - 1) = mstrERRMISSING Then
                strResult += vbCrLf & mudtData.strDate(i) & " - " & frmStrings.Label16.Text 'day missing
            ElseIf mudtData.strFile(i - 1) = mstrERRINVALID Then
                strResult += vbCrLf & mudtData.strDate(i) & " - " & frmStrings.Label18.Text 'day invalid
            End If
        Next

        ' With no day messages, the read-error note still starts with one line break; after day
        ' messages it is set off by an empty line.
        If mintReadErrors > 0 Then
            If strResult = "" Then
                strResult = strResult & vbCrLf
            Else
                strResult = strResult & vbCrLf & vbCrLf
            End If
            strResult = strResult & frmStrings.Label34.Text
        End If

        ' Entries 0 to mlngCount get row numbers 1 to mlngCount + 1. With mlngCount at -1 the loop
        ' does not run.
        For i = 0 To mlngCount
            maGrid(i).intNum = i + 1
        Next

        Call EventFilter()

        ' The message box appears only when there is something to report. The same text can be
        ' shown again by clicking the INFOCLICKABLE status icon.
        If Not strResult = "" Then
            mstrMiss = strResult
            SetStatusLine(frmStrings.Label26.Text, STATUSICON.INFOCLICKABLE)
            MsgBox(mstrMiss, MsgBoxStyle.Information, frmStrings.Label1.Text)

        End If
    End Sub

    ''' <summary>
    ''' Walks the whole array. Entries whose type has its check box ticked are copied whole; others
    ''' keep their slot but get intNum 0, which hides them. Unused entries already have intNum 0, so
    ''' they stay hidden whatever their type.
    ''' </summary>
    Private Sub EventFilter()
        Dim i As Integer

        For i = 0 To maGrid.GetUpperBound(0)
            Select Case maGrid(i).intEventType
                Case ETYPE.INTERN
                    If chkFilterIntern.Checked Then
                        maGridFilter(i) = maGrid(i)
                    Else
                        maGridFilter(i).intNum = 0
                    End If
                Case ETYPE.ALARMS
                    If chkFilterAlarms.Checked Then
                        maGridFilter(i) = maGrid(i)
                    Else
                        maGridFilter(i).intNum = 0
                    End If
                Case ETYPE.FAULTS
                    If chkFilterFaults.Checked Then
                        maGridFilter(i) = maGrid(i)
                    Else
                        maGridFilter(i).intNum = 0
                    End If
                Case ETYPE.STATES
                    If chkFilterStates.Checked Then
                        maGridFilter(i) = maGrid(i)
                    Else
                        maGridFilter(i).intNum = 0
                    End If
                ' An event type outside the four ETYPE values is never filtered out.
                Case Else
                    maGridFilter(i) = maGrid(i)
            End Select
        Next

        Call ShowDataset()

    End Sub

    ''' <summary>
    ''' The first pass counts visible entries, so all rows can be added in one call; the second pass
    ''' fills them in array order. It returns False if anything raises, and in that case the status
    ''' line is not updated.
    ''' </summary>
    Private Function ShowDataset() As Boolean
        ' show dataset in datagridview
        Dim i As Integer
        Dim intRows As Integer = 0
        Dim intLastOnlyRow As Integer = 0

        Try
            For i = 0 To maGridFilter.GetUpperBound(0)
                If maGridFilter(i).intNum > 0 Then
                    intRows += 1
                End If
            Next
            Gridview1.Rows.Clear()
            If intRows > 0 Then
                ' Rows.Add(count) creates empty rows, and intLastOnlyRow walks through them as
                ' visible entries are found, so after the loop it equals intRows.
                Gridview1.Rows.Add(intRows)

                For i = 0 To maGrid.GetUpperBound(0)
                    If maGridFilter(i).intNum > 0 Then
                        With Gridview1
                            .Rows(intLastOnlyRow).Cells(0).Value = maGridFilter(i).intNum
                            .Rows(intLastOnlyRow).Cells(1).Value = maGridFilter(i).strDate
                            .Rows(intLastOnlyRow).Cells(2).Value = GetDeviceName(maGridFilter(i).intDevice)
                            .Rows(intLastOnlyRow).Cells(3).Value = maGridFilter(i).strSerialDev
                            .Rows(intLastOnlyRow).Cells(4).Value = maGridFilter(i).strSerialEve
                            .Rows(intLastOnlyRow).Cells(5).Value = maGridFilter(i).strText
                            .Rows(intLastOnlyRow).Cells(6).Value = maGridFilter(i).strValue
                            .Rows(intLastOnlyRow).Cells(7).Value = maGridFilter(i).intEventType
                        End With
                        intLastOnlyRow += 1
                    End If
                Next
                ' Rows are coloured only after they are filled, because Highlighter reads the
                ' event type from cell 7.
                Gridview1.ClearSelection()
                Call HighlightAll()
            End If

            ' The status shows the number of visible rows, 0 when the filters hide everything.
            SetStatusLine(frmStrings.Label27.Text & ": " & intLastOnlyRow, STATUSICON.OK)
            ShowDataset = True
        Catch ex As Exception
            ShowDataset = False
        End Try
    End Function

    ''' <summary>
    ''' Sets the status text and shows only the picture that matches udtStatusIcon.
    ''' </summary>
    Public Sub SetStatusLine(ByVal strMessage As String, ByVal udtStatusIcon As STATUSICON)
        lblStatus.Text = strMessage

        Select Case udtStatusIcon
            Case STATUSICON.OK
                picOK.Visible = True
                picNone.Visible = False
                picInfo.Visible = False
                picInfoClickable.Visible = False
            Case STATUSICON.NONE
                picOK.Visible = False
                picNone.Visible = True
                picInfo.Visible = False
                picInfoClickable.Visible = False
            Case STATUSICON.INFO
                picOK.Visible = False
                picNone.Visible = False
                picInfo.Visible = True
                picInfoClickable.Visible = False
            Case STATUSICON.INFOCLICKABLE
                picOK.Visible = False
                picNone.Visible = False
                picInfo.Visible = False
                picInfoClickable.Visible = True
            Case Else
                picOK.Visible = False
                picNone.Visible = False
                picInfo.Visible = False
                picInfoClickable.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Shows the last load's day report again. mstrMiss keeps its text until a later load with
    ''' messages replaces it.
    ''' </summary>
    Private Sub picInfoClickable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picInfoClickable.Click
        MsgBox(mstrMiss, MsgBoxStyle.Information, frmStrings.Label1.Text)
    End Sub

    ''' <summary>
    ''' The edit menu and the second set of menu items, named with a trailing 1, call the same two
    ''' copy routines.
    ''' </summary>
    Private Sub KopierenInZwischenablageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KopierenInZwischenablageToolStripMenuItem.Click
        Call CopyToClipboard()
    End Sub

    Private Sub AllesKopierenInZwischenablageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllesKopierenInZwischenablageToolStripMenuItem.Click
        Call CopyAllToClipboard()
    End Sub

    Private Sub KopierenInZwischenablageToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KopierenInZwischenablageToolStripMenuItem1.Click
        Call CopyToClipboard()
    End Sub

    Private Sub AllesKopierenInZwischenablageToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllesKopierenInZwischenablageToolStripMenuItem1.Click
        Call CopyAllToClipboard()
    End Sub

    ''' <summary>
    ''' Copies only the selected rows, with the header row included. If there is no selection or the
    ''' clipboard call fails, an error message is shown instead of the confirmation.
    ''' </summary>
    Private Sub CopyToClipboard()

        Try
            Clipboard.SetDataObject(Gridview1.GetClipboardContent())
            MsgBox(frmStrings.Label31.Text, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, frmStrings.Label1.Text)
        Catch ex As Exception
            MsgBox(frmStrings.Label32.Text, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, frmStrings.Label1.Text)
        End Try
    End Sub

    Private Sub CopyAllToClipboard()

        Try
            ' Selecting every row first makes GetClipboardContent return the whole grid. The
            ' selection stays in place after the copy.
            Gridview1.SelectAll()
            Clipboard.SetDataObject(Gridview1.GetClipboardContent())
            MsgBox(frmStrings.Label31.Text, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, frmStrings.Label1.Text)
        Catch ex As Exception
            MsgBox(frmStrings.Label33.Text, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, frmStrings.Label1.Text)
        End Try

    End Sub

End Class
