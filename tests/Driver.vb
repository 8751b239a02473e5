Imports System.Reflection

''' <summary>
''' Drives the program's own Form1 default instance on the test's thread: raises its events,
''' presses keys through its key handlers and answers its message boxes.
''' </summary>
Module Driver
    Public Answers As New Queue(Of String)
    Public Dialogs As New List(Of String)
    ''' <summary>The message text of each box in Dialogs (Mono's message box keeps it in msgbox_text).</summary>
    Public Messages As New List(Of String)
    Private WithEvents answerTimer As Timer

    Function Form() As vm.Form1
        Dim f As vm.Form1 = vm.My.MyProject.Forms.Form1
        If Not f.Visible Then f.Show() : Application.DoEvents()
        If answerTimer Is Nothing Then answerTimer = New Timer With {.Interval = 50} : answerTimer.Start()
        Return f
    End Function

    ''' <summary>Calls a control's protected On... method, as a user's action would.</summary>
    Sub Fire(ByVal c As Control, ByVal method As String, Optional ByVal e As EventArgs = Nothing)
        Dim m = c.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {If(e, EventArgs.Empty).GetType()}, Nothing)
        If m Is Nothing Then m = GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic)
        m.Invoke(c, {If(e, EventArgs.Empty)})
    End Sub

    Sub Click(ByVal c As Control)
        Fire(c, "OnClick")
    End Sub

    Sub Press(ByVal key As Keys)
        Dim f = Form()
        Fire(f, "OnKeyDown", New KeyEventArgs(key))
        Fire(f, "OnKeyUp", New KeyEventArgs(key))
    End Sub

    ''' <summary>Runs the action on every tick of a Forms timer made on this thread.</summary>
    Function Every(ByVal ms As Integer, ByVal action As Action) As Timer
        Dim t As New Timer With {.Interval = ms}
        AddHandler t.Tick, Sub() action()
        t.Start()
        Return t
    End Function

    ''' <summary>The name of the activity Sub that waits in wait_for_step now, or Nothing.</summary>
    Function Waiting() As String
        Dim frames = New StackTrace().GetFrames()
        Dim i = Array.FindIndex(frames, Function(fr) fr.GetMethod().Name = "wait_for_step")
        Return If(i < 0, Nothing, frames(i + 1).GetMethod().Name)
    End Function

    ''' <summary>
    ''' Runs activity number index from the login's Start Activities as a student with id 9001;
    ''' Esc after limitSeconds. Under step scanning (the default) it presses Enter and Space in
    ''' turn whenever the activity waits for a step, so that every stop is selected cycle after
    ''' cycle. Given timedSeconds, it scans timed at that interval and presses Enter at each wait
    ''' once the hand has stepped by itself to a new stop. Returns the csv line write_stats added.
    ''' </summary>
    Function Play(ByVal index As Integer, Optional ByVal limitSeconds As Integer = 120, Optional ByVal timedSeconds As Double = 0) As String
        Dim f = Form()
        Click(f.PicStart)
        Settings.setStudentId = 9001 : Settings.setStudentName = "Tester"
        Settings.setScanType = If(timedSeconds > 0, Settings.TIME_SCAN, Settings.STEP_SCAN)
        If timedSeconds > 0 Then Settings.setScanSeconds = timedSeconds
        Settings.setKillCycles = 1
        Dim csv = vm.globvars.appPath & "stats_9001_student.csv"
        File.Delete(csv) : File.Delete(Path.ChangeExtension(csv, "txt"))
        f.CheckActivity.SetItemChecked(index, True)
        Dim started = Now, enterNext = True, lastLeft = -1
        Dim t = Every(40, Sub()
                              If Now.Subtract(started).TotalSeconds > limitSeconds Then Press(Keys.Escape)
                              If Waiting() Is Nothing Then Exit Sub
                              If timedSeconds > 0 Then
                                  If f.picHand.Left = lastLeft Then Exit Sub
                                  lastLeft = f.picHand.Left
                                  Press(Keys.Enter)
                              Else
                                  Press(If(enterNext, Keys.Enter, Keys.Space))
                                  enterNext = Not enterNext
                              End If
                          End Sub)
        Answers.Enqueue("OK")
        Click(f.ButtonStartActivities)
        t.Stop()
        Return File.ReadAllLines(csv).Last()
    End Function

    ''' <summary>Answers each open message box with the next queued button text.</summary>
    Private Sub answerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerTimer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf box Is vm.Form1 OrElse Not box.Modal Then Continue For
            Dim answer = If(Answers.Count > 0, Answers.Dequeue(), "OK")
            Dialogs.Add(box.Text)
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(box)))
            For Each b In box.Controls.OfType(Of Button)()
                If b.Text = answer Then b.PerformClick()
            Next
        Next
    End Sub
End Module
