Imports System.Threading
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs all test work on one UI thread, as the program does, and answers the message boxes and
''' dialogs the way a user would: each answer waits in a queue until its window opens.
''' </summary>
Friend Module Ui
    Private ReadOnly work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private uiThread As Thread
    Private WithEvents answerTimer As System.Windows.Forms.Timer
    Private ReadOnly answers As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private unexpectedSince As Date = Date.MaxValue
    ''' <summary>The text of every message box shown since the test began.</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>The program's main window, the default instance the child forms call back.</summary>
    Public ReadOnly Property Main As mdiLoaderParent
        Get
            Return Global.PelreVel._0_betaP.My.MyProject.Forms.mdiLoaderParent
        End Get
    End Property

    Public ReadOnly Property Settings As Global.PelreVel._0_betaP.My.MySettings
        Get
            Return Global.PelreVel._0_betaP.My.MySettings.Default
        End Get
    End Property

    Public Sub Run(ByVal body As Action)
        If uiThread Is Nothing Then
            uiThread = New Thread(Sub()
                                      For Each a As Action In work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.IsBackground = True
            uiThread.Start()
        End If
        Dim err As Exception = Nothing
        Dim done As New ManualResetEventSlim
        work.Add(Sub()
                     Try
                         If answerTimer Is Nothing Then
                             answerTimer = New System.Windows.Forms.Timer With {.Interval = 50, .Enabled = True}
                             ' An exception that escapes an event is recorded, where Mono would wait on its dialog.
                             AddHandler Application.ThreadException, Sub(s, e) Messages.Add("UNHANDLED: " & e.Exception.Message)
                         End If
                         answers.Clear()
                         Messages.Clear()
                         If Not Main.Visible Then Main.Show()
                         body()
                     Catch ex As Exception
                         err = ex
                     Finally
                         For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                             If f IsNot Main AndAlso Not f.Modal Then f.Dispose()
                         Next
                         Main.EnableChoices(True)
                         done.Set()
                     End Try
                 End Sub)
        done.Wait()
        If err IsNot Nothing Then
            Throw New Exception(err.Message & vbNewLine & "Messages: " & String.Join(" | ", Messages), err)
        End If
    End Sub

    ''' <summary>When a form that match accepts opens, act on it (once).</summary>
    Public Sub OnForm(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        answers.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(match, act))
    End Sub

    Public Sub OnForm(Of T As Form)(ByVal act As Action(Of T))
        OnForm(Function(f) TypeOf f Is T, Sub(f) act(DirectCast(f, T)))
    End Sub

    ''' <summary>Answers the next message box with the button whose caption is button.</summary>
    Public Sub Answer(ByVal button As String)
        OnForm(Function(f) f.GetType.Name = "MessageBoxForm", Sub(f) Press(f, button))
    End Sub

    Public Function MessageText(ByVal f As Form) As String
        Return CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    Public Sub Press(ByVal f As Form, ByVal button As String)
        Messages.Add(MessageText(f))
        For Each b As Button In f.Controls.OfType(Of Button)()
            If b.Text.Replace("&", "") = button Then
                b.PerformClick()
                Exit Sub
            End If
        Next
        Throw New InvalidOperationException("No button " & button & " on: " & MessageText(f))
    End Sub

    Private Sub answerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerTimer.Tick
        Dim open() As Form = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToArray()
        If answers.Count > 0 Then
            For i As Integer = open.Length - 1 To 0 Step -1
                If answers.Peek().Key.Invoke(open(i)) Then
                    unexpectedSince = Date.MaxValue
                    ' Acting after the tick, not inside it, lets a dialog that the action opens be answered too.
                    Dim act As Action(Of Form) = answers.Dequeue().Value, f As Form = open(i)
                    f.BeginInvoke(New MethodInvoker(Sub() act(f)))
                    Exit Sub
                End If
            Next
        End If
        ' A message box that no answer waits for is recorded and closed, so a test fails instead of hanging.
        Dim box As Form = open.LastOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
        If box Is Nothing Then
            unexpectedSince = Date.MaxValue
        ElseIf unexpectedSince = Date.MaxValue Then
            unexpectedSince = Date.Now
        ElseIf (Date.Now - unexpectedSince).TotalSeconds > 3 Then
            unexpectedSince = Date.MaxValue
            Messages.Add("UNANSWERED: " & MessageText(box))
            box.DialogResult = DialogResult.Cancel
            box.Close()
        End If
    End Sub

    ''' <summary>Lets the program run (timers, state machines, dialogs) until cond holds.</summary>
    Public Sub PumpUntil(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim limit As Date = Date.Now.AddSeconds(seconds)
        While Not cond()
            If Date.Now > limit Then Throw New TimeoutException("Waited " & seconds & " s")
            Application.DoEvents()
            Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>The open child window of type T, once the main window has one.</summary>
    Public Function Child(Of T As Form)() As T
        PumpUntil(Function() Main.MdiChildren.OfType(Of T).Any, 10)
        Return Main.MdiChildren.OfType(Of T).First
    End Function
End Module
