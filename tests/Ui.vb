Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports UnitStandIn

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test on a UI thread of its own, as the program's Application does, and answers the
''' program's dialogs and message boxes from timers on that thread, as a user would.
''' </summary>
Friend Module Ui
    <ThreadStatic> Private _failures As List(Of Exception)

    ''' <summary>Points the program's two address settings at the stand-in on loopback before any test sends.</summary>
    Sub New()
        Settings("DiscoveryAddress") = "127.0.0.1"
        Settings("ControlTestAddress") = "127.0.0.11"
    End Sub

    Public Function Settings() As Configuration.ApplicationSettingsBase
        Return CType(GetType(frmMain).Assembly.GetType("Discovery.My.MySettings").GetProperty("Default").GetValue(Nothing),
            Configuration.ApplicationSettingsBase)
    End Function

    ''' <summary>Runs body as a freshly started program would, with no credentials kept in Globals.</summary>
    Public Sub Run(body As Action)
        For Each name As String In {"_httpUserName", "_httpPassword"}
            GetType(frmMain).Assembly.GetType("Discovery.Globals").GetField(name).SetValue(Nothing, Nothing)
        Next
        Dim failures As New List(Of Exception)
        Dim record As ThreadExceptionEventHandler = Sub(sender, e) failures.Add(e.Exception)
        Dim thread As New Thread(
            Sub()
                _failures = failures
                AddHandler Application.ThreadException, record
                Try
                    body()
                Catch ex As Exception
                    failures.Add(ex)
                Finally
                    RemoveHandler Application.ThreadException, record
                End Try
            End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        If Not thread.Join(TimeSpan.FromMinutes(2)) Then failures.Add(New TimeoutException("The UI thread did not finish."))
        If failures.Count > 0 Then ExceptionDispatchInfo.Capture(failures(0)).Throw()
    End Sub

    ''' <summary>Pumps the UI thread's messages until done holds or the seconds pass.</summary>
    Public Function WaitFor(done As Func(Of Boolean), seconds As Double) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until done() OrElse DateTime.Now > until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ''' <summary>Once a form of type T shows on this thread, act on it; a failure is kept for Run and closes it.</summary>
    Public Sub Answer(Of T As Form)(act As Action(Of T))
        Answer(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    Public Sub Answer(isIt As Func(Of Form, Boolean), act As Action(Of Form))
        Dim failures As List(Of Exception) = _failures
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim shown As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Not f.InvokeRequired AndAlso isIt(f))
                If shown Is Nothing Then Return
                timer.Dispose()
                Try
                    act(shown)
                Catch ex As Exception
                    failures.Add(ex)
                    shown.Close()
                End Try
            End Sub
        timer.Start()
    End Sub

    ''' <summary>Answers the next message box by closing it, and gives its text.</summary>
    Public Function AnswerMessageBox() As Func(Of String)
        Dim text As String = Nothing
        Answer(Function(f) f.GetType().Name = "MessageBoxForm",
               Sub(f)
                   text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                   f.Close()
               End Sub)
        Return Function() text
    End Function

    ''' <summary>Types into the Credentials dialog when it shows and presses OK, or Cancel when user is Nothing.</summary>
    Public Sub AnswerCredentials(user As String, password As String)
        Answer(Of Credentials)(
            Sub(dialog)
                If user Is Nothing Then
                    Press(dialog, "btnCancel")
                Else
                    Find(Of TextBox)(dialog, "txtUserName").Text = user
                    Find(Of TextBox)(dialog, "txtPassword").Text = password
                    Press(dialog, "btnOK")
                End If
            End Sub)
    End Sub

    Public Function Find(Of T As Control)(owner As Control, name As String) As T
        Return CType(owner.Controls.Find(name, True).Single(), T)
    End Function

    Public Sub Press(owner As Control, name As String)
        Find(Of Button)(owner, name).PerformClick()
    End Sub

    Public Function Status(main As frmMain) As String
        Return Find(Of StatusStrip)(main, "StatusBar1").Items("StatusLabel1").Text
    End Function

    ''' <summary>Shows the main form, which discovers on load, and waits for both passes.</summary>
    Public Function Discovered() As frmMain
        Dim main As New frmMain()
        main.Show()
        WaitFor(Function() Status(main).EndsWith(" Discovered"), 30)
        Return main
    End Function

    ''' <summary>Clicks the button cell of a grid column on the row of the named unit.</summary>
    Public Sub ClickCell(main As frmMain, column As Integer, unitName As String)
        Dim grid As DataGridView = Find(Of DataGridView)(main, "grdDiscover")
        Dim row As Integer = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells(0).Value) = unitName).Index
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(grid, {New DataGridViewCellEventArgs(column, row)})
    End Sub

    Public Function Lines(units As Units, contains As String) As List(Of String)
        SyncLock units.Log
            Return units.Log.Where(Function(l) l.Contains(contains)).ToList()
        End SyncLock
    End Function
End Module
