Imports System.Reflection
Imports EventViewerNUx

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches the program's default form instances and private members the way its own code does.
''' </summary>
Friend Module Helpers
    Private Const mintFLAGS As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public

    Friend Function Forms() As EventViewerNUx.My.MyProject.MyForms
        Return EventViewerNUx.My.MyProject.Forms
    End Function

    Friend Function CallPrivate(ByVal obj As Object, ByVal strName As String, ByVal ParamArray aArgs() As Object) As Object
        Return obj.GetType().GetMethod(strName, mintFLAGS).Invoke(obj, aArgs)
    End Function

    Friend Function GetPrivate(ByVal obj As Object, ByVal strName As String) As Object
        Return obj.GetType().GetField(strName, mintFLAGS).GetValue(obj)
    End Function

    ''' <summary>
    ''' A record with count fields, all "0", then the given index/value pairs.
    ''' </summary>
    Friend Function Record(ByVal intCount As Integer, ByVal ParamArray aSet() As Object) As String()
        Dim astr(intCount - 1) As String
        For i As Integer = 0 To intCount - 1
            astr(i) = "0"
        Next
        For i As Integer = 0 To aSet.Length - 1 Step 2
            astr(CInt(aSet(i))) = CStr(aSet(i + 1))
        Next
        Return astr
    End Function

    Friend Function LogLine(ByVal ParamArray astrFields() As String) As String
        Dim strText As String = String.Join(vbTab, astrFields) & vbTab
        Dim abytText() As Byte = Text.Encoding.GetEncoding(28591).GetBytes(strText)
        Return strText & modChecksum.CRCCheck(abytText, 0, abytText.Length - 1)
    End Function

    ''' <summary>
    ''' The log line of a record, with the day and time put in its date and time fields.
    ''' </summary>
    Friend Function DatedLine(ByVal astrRecord() As String, ByVal datDay As Date, ByVal strTime As String) As String
        Dim astrFields() As String = CType(astrRecord.Clone(), String())
        astrFields(1) = datDay.ToString("dd.MM.yy", Globalization.CultureInfo.InvariantCulture)
        astrFields(2) = strTime
        Return LogLine(astrFields)
    End Function

    ''' <summary>
    ''' A SUPER·SENS line: relay bits in the machine area, pipe bits in the alarm area.
    ''' </summary>
    Friend Function TssLine(ByVal datDay As Date, ByVal strTime As String, ByVal intRelays As Integer, ByVal intPipes As Integer) As String
        Return DatedLine(DeviceTests.Tss(intRelays, intPipes), datDay, strTime)
    End Function

    ''' <summary>
    ''' A main window, shown, under the message loop's synchronization context that the program
    ''' runs in.
    ''' </summary>
    Friend Function ShownMain() As frmMain
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim f As New frmMain()
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' Opens the folder through the Open folder button. A DialogAnswers answers the dialogs.
    ''' </summary>
    Friend Function OpenFolder(ByVal strDir As String) As frmMain
        Dim f As frmMain = ShownMain()
        f.objFolderBrowserDialog.SelectedPath = strDir
        f.btnOpenFolder.PerformClick()
        WaitLoaded(f)
        Return f
    End Function

    Friend Sub WaitLoaded(ByVal f As frmMain)
        Dim datEnd As Date = Now.AddSeconds(60)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop Until (Not f.objBackgroundWorkerCheckfile.IsBusy AndAlso f.btnOpenFolder.Enabled) OrElse Now > datEnd
        Application.DoEvents()
    End Sub

    Friend Function StartDay(ByVal datDay As Date) As Action(Of Form)
        Return Sub(f)
                   Dim objDetails As frmFolderDetails = CType(f, frmFolderDetails)
                   objDetails.objMonthCalendar.SetDate(datDay)
                   objDetails.btnSetStartDate.PerformClick()
               End Sub
    End Function

    Friend Function GridTexts(ByVal f As frmMain) As String()
        Return f.Gridview1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(5).Value) & "=" & CStr(r.Cells(6).Value)).ToArray()
    End Function

End Module

''' <summary>
''' A folder of daily log files, removed again on Dispose.
''' </summary>
Friend Class LogFolder
    Implements IDisposable

    Friend ReadOnly Path As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Friend Sub New()
        IO.Directory.CreateDirectory(Path)
    End Sub

    Friend Sub Day(ByVal datDay As Date, ByVal ParamArray astrLines() As String)
        IO.File.WriteAllText(IO.Path.Combine(Path, datDay.ToString("yyMMdd") & "00.txt"),
                             String.Join(vbCrLf, astrLines) & vbCrLf, Text.Encoding.GetEncoding(28591))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(Path, True)
    End Sub
End Class

''' <summary>
''' Answers the modal dialogs the program opens, in turn, as a user would, and closes every message
''' box, keeping its text.
''' </summary>
Friend Class DialogAnswers
    Implements IDisposable

    Private WithEvents mobjTimer As New Timer With {.Interval = 20}
    Private ReadOnly mqAnswers As New Queue(Of Action(Of Form))
    Private ReadOnly mlstAnswered As New List(Of Form)
    Friend ReadOnly Messages As New List(Of String)

    Friend Sub New(ByVal ParamArray aAnswers() As Action(Of Form))
        For Each objAnswer As Action(Of Form) In aAnswers
            mqAnswers.Enqueue(objAnswer)
        Next
        mobjTimer.Start()
    End Sub

    Private Sub mobjTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mobjTimer.Tick
        mlstAnswered.RemoveAll(Function(f) Not f.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible AndAlso Not mlstAnswered.Contains(f) Then
                mlstAnswered.Add(f)
                Dim objText As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                If objText IsNot Nothing Then
                    Messages.Add(CStr(objText.GetValue(f)))
                    f.Close()
                Else
                    mqAnswers.Dequeue()(f)
                End If
            End If
        Next
    End Sub

    Friend ReadOnly Property AllUsed As Boolean
        Get
            Return mqAnswers.Count = 0
        End Get
    End Property

    Friend Shared Sub ClickOK(ByVal f As Form)
        CType(f.AcceptButton, Button).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjTimer.Dispose()
    End Sub
End Class
