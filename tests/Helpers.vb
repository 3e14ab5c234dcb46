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

End Module
