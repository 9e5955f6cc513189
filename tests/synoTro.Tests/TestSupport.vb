Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports DevExpress.Xpo

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a private settings folder, a fresh store database per test, the one main
''' form a process may build, calls of private members, and dialogs answered as they open.
''' </summary>
Friend NotInheritable Class TestSupport
    Private Shared mainForm As synoTro.frmMainMenu

    Shared Sub New()
        Dim home As String = Path.Combine(Path.GetTempPath(), "synoTro-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home)
    End Sub

    Friend Shared Sub NewStore()
        XpoDefault.ConnectionString = "XpoProvider=SQLite;Data Source=" & Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")
    End Sub

    ''' <summary>
    ''' The constructor ends the process when another main form holds the start flag, so every test
    ''' uses the same one.
    ''' </summary>
    Friend Shared Function MainMenu() As synoTro.frmMainMenu
        If mainForm Is Nothing Then mainForm = New synoTro.frmMainMenu()
        Return mainForm
    End Function

    ''' <summary>
    ''' Runs the message loop until the cycle that a worker started has ended, with both workers
    ''' idle and RetryTimer started again, or 30 s have passed. The timer is then stopped, so no
    ''' tick of its own starts another cycle; whether it had been started again is returned.
    ''' </summary>
    Friend Shared Function AwaitCycleEnd(ByVal form As synoTro.frmMainMenu) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop Until (form.RetryTimer.Enabled AndAlso Not form.SyncWorker.IsBusy AndAlso Not form.CountWorker.IsBusy) OrElse Date.Now > deadline
        Dim restarted As Boolean = form.RetryTimer.Enabled
        form.RetryTimer.Stop()
        Return restarted
    End Function

    Friend Shared Function LogText() As String
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Return String.Join("", Directory.GetFiles(folder, "*.log").Select(Function(f) ReadShared(f)))
    End Function

    Private Shared Function ReadShared(ByVal file As String) As String
        Using reader As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd()
        End Using
    End Function

    Friend Shared Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Dim type As Type = If(TypeOf target Is Type, DirectCast(target, Type), target.GetType())
        Dim method As MethodInfo = type.GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static)
        Try
            Return method.Invoke(If(TypeOf target Is Type, Nothing, target), args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs the action while every dialog it opens is answered: each new form's texts are
    ''' collected (its own, its controls' and its string fields, where a message box keeps its
    ''' message), then the form is closed with the given answer.
    ''' </summary>
    Friend Shared Function AnswerDialogs(ByVal action As Action, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim seen As New List(Of String)
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
        Using timer As New Timer() With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal AndAlso Not before.Contains(o)).ToList()
                        seen.Add(String.Join("|", TextsOf(f)))
                        f.DialogResult = answer
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    Private Shared Iterator Function TextsOf(ByVal c As Control) As IEnumerable(Of String)
        Yield c.Text
        For Each field As FieldInfo In c.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(f) f.FieldType Is GetType(String))
            Yield CStr(field.GetValue(c))
        Next
        For Each child As Control In c.Controls
            For Each text As String In TextsOf(child)
                Yield text
            Next
        Next
    End Function
End Class
