Imports vm

''' <summary>
''' The teacher's screens, driven through their own controls: the options tabs, the login and the
''' stats files, with student files made by the program in its own folder. Each test removes the
''' files it made and puts the Teacher's options file back as it was.
''' </summary>
Public Class TeacherTests
    Implements IDisposable

    ''' <summary>
    ''' Full paths of the program folder's files, taken before each test, so Dispose deletes only
    ''' files the test added.
    ''' </summary>
    Private ReadOnly before As String()
    ''' <summary>
    ''' Lines of the Teacher's options file (id 1111), written back in Dispose after tests that save
    ''' or change options.
    ''' </summary>
    Private ReadOnly teacher As String()

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor and Dispose run around every
    ''' single test.
    ''' </summary>
    Public Sub New()
        Form()
        before = Directory.GetFiles(globvars.appPath)
        teacher = File.ReadAllLines(OptionsFile(1111))
        ' Driver's queue and log are shared across tests; clearing them keeps Messages to this
        ' test's boxes and leaves no stale answer queued.
        Answers.Clear() : Messages.Clear()
        Settings.setStudentName = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Any file present now that was not in the snapshot is removed, such as options files made
        ' by adds and stats files made by runs.
        For Each made In Directory.GetFiles(globvars.appPath).Except(before)
            File.Delete(made)
        Next
        File.WriteAllLines(OptionsFile(1111), teacher)
        Settings.setStudentName = ""
    End Sub

    ''' <summary>
    ''' For id 1111 this is appPath &amp; "student_1111_options.lgn"; 1111 is the Teacher's id
    ''' throughout these tests.
    ''' </summary>
    Private Shared Function OptionsFile(ByVal id As Integer) As String
        Return globvars.appPath & "student_" & id & "_options.lgn"
    End Function

    ''' <summary>
    ''' For id 1190 and "csv" this gives appPath &amp; "stats_1190_student.csv".
    ''' </summary>
    Private Shared Function StatsFile(ByVal id As Integer, ByVal extension As String) As String
        Return globvars.appPath & "stats_" & id & "_student." & extension
    End Function

    ''' <summary>Writes a student's options file with the program's own writer.</summary>
    Private Shared Sub MakeStudent(ByVal name As String, ByVal id As Integer, ByVal scanType As Integer, ByVal seconds As Integer, ByVal killCycles As Double)
        ' These Settings fields are shared program state that write_student_options saves under
        ' id; they stay set after the call.
        Settings.setStudentName = name : Settings.setScanType = scanType
        Settings.setScanSeconds = seconds : Settings.setKillCycles = killCycles
        Settings.write_student_options(id)
    End Sub

    ''' <summary>Opens the options screen on the student's row, as a click in the list does.</summary>
    Private Shared Function Options(ByVal name As String) As Form1
        Dim f = Form()
        Click(f.PicOptions)
        ' Setting SelectedItem raises the list's selection change, which loads that student's
        ' settings into every tab, as the asserts after a reselect show.
        f.studentlist.SelectedItem = name
        Return f
    End Function

    ''' <summary>
    ''' Clicks Start Activities, answers the confirm box, and each time an activity waits for a
    ''' step gives the next of presses (Keys.None: a double click on the exit link; Esc once they run
    ''' out). Returns the activity Subs that waited.
    ''' </summary>
    Private Shared Function Run(ByVal answer As String, ParamArray presses() As Keys) As List(Of String)
        Dim f = Form()
        Dim waited As New List(Of String)
        Dim n = 0
        ' Each tick runs nested inside an activity's wait, so Waiting() can find wait_for_step on
        ' the tick's call stack and name the Sub that called it.
        Dim t = Every(40, Sub()
                              Dim activity = Waiting()
                              If activity Is Nothing Then Exit Sub
                              ' One entry per tick spent waiting; if a press does not end the wait
                              ' before the next tick, the same Sub is recorded again and the next
                              ' press is given.
                              waited.Add(activity)
                              Dim key = If(n < presses.Length, presses(n), Keys.Escape)
                              n += 1
                              ' Fire finds the label's protected OnDoubleClick through reflection.
                              If key = Keys.None Then Fire(f.LabelExitLink, "OnDoubleClick") Else Press(key)
                          End Sub)
        ' Queued before the click, because the confirm box opens inside the click handler and
        ' answerTimer dequeues this text for it.
        Answers.Enqueue(answer)
        Click(f.ButtonStartActivities)
        ' The timer is stopped only after the click handler returns, that is, after the whole run.
        t.Stop()
        Return waited
    End Function

    <Fact>
    Sub SelectAStudentLoadsTheirSettingsOnEveryTab()
        ' A speed of 4000 and 7 seconds differ from the Teacher's 32000 and 3, so the asserts show
        ' whose values the tabs hold.
        MakeStudent("Ann", 1190, Settings.STEP_SCAN, 7, 4000)
        Dim f = Options("Ann")
        Assert.Equal({"Ann", "Teacher"}, f.studentlist.Items.Cast(Of String).ToArray())
        Assert.True(f.RadioScanStep.Checked)
        Assert.Equal(7, f.TrackBar1.Value)
        Assert.Equal(4000, f.newKillCycle)
        ' With the space prefixed, EndsWith checks that each label ends in the word Ann, even one
        ' whose whole text is "Ann": " Ann" ends with " Ann".
        For Each named As Control In {f.LabelStudentScan, f.LabelStudentSpeed, f.LabDataStudentName, f.DeleteStudent}
            Assert.EndsWith(" Ann", " " & named.Text)
        Next
        f.studentlist.SelectedItem = "Teacher"
        Assert.True(f.RadioScanTimed.Checked)
        Assert.Equal(3, f.TrackBar1.Value)
        Assert.Equal(32000, f.newKillCycle)
        Assert.Equal("Scan Setting for Teacher", f.LabelStudentScan.Text)
    End Sub

    ''' <summary>Also the rules the add rests on: the name check ignores case, a freed id is used again.</summary>
    <Fact>
    Sub AddStudentRefusesEmptyAndDuplicateNamesAndReusesAFreedId()
        ' The two adds take the lowest free ids after 1111, which are 1112 and 1113, with the name
        ' on the file's first line.
        Dim f = Options("Teacher")
        For Each name In {"Ann", "Bob"}
            f.TextAddStudent.Text = name
            Click(f.ButtonAddStudent)
        Next
        Assert.Equal("Ann", File.ReadAllLines(OptionsFile(1112))(0))
        Assert.Equal("Bob", File.ReadAllLines(OptionsFile(1113))(0))
        Assert.Equal("Bob", f.studentlist.SelectedItem)
        ' The folder listing is kept to prove that the refused adds below write no file.
        Dim files = Directory.GetFiles(globvars.appPath)
        f.TextAddStudent.Text = "  "
        Click(f.ButtonAddStudent)
        ' "aNN" matches the existing "Ann" without regard to case, so the add is refused as a
        ' duplicate.
        f.TextAddStudent.Text = "aNN"
        Click(f.ButtonAddStudent)
        Assert.Equal({"Please enter a student name", "Student already exists"}, Messages.ToArray())
        Assert.Equal(files, Directory.GetFiles(globvars.appPath))
        ' A refused add leaves the selected student's settings for the Save buttons.
        Assert.Equal("Bob", Settings.setStudentName)
        ' Freeing 1112 makes the next add take that id again instead of 1114.
        File.Delete(OptionsFile(1112))
        f.TextAddStudent.Text = "Cat"
        Click(f.ButtonAddStudent)
        Assert.Equal("Cat", File.ReadAllLines(OptionsFile(1112))(0))
    End Sub

    <Fact>
    Sub DeleteStudentGuardsTheTeacherAndRemovesTheStudentsFiles()
        MakeStudent("Ann", 1190, Settings.STEP_SCAN, 3, 32000)
        ' A press count of 1 lets write_stats make both the csv and the txt file, so the delete
        ' below has three files to remove.
        Settings.setStudentId = 1190 : Settings.activityNumPresses = 1
        Settings.write_stats()
        Dim files = {OptionsFile(1190), StatsFile(1190, "csv"), StatsFile(1190, "txt")}
        Dim f = Options("Teacher")
        ' With Teacher selected the delete is refused and the Teacher's file stays.
        Click(f.DeleteStudent)
        Assert.Equal("Teacher cannot be deleted", Messages.Last())
        Assert.True(File.Exists(OptionsFile(1111)))
        f.studentlist.SelectedItem = "Ann"
        ' "No" on the confirm box keeps all three files; "Yes" below removes them and moves the
        ' list, selection and data label to Teacher.
        Answers.Enqueue("No")
        Click(f.DeleteStudent)
        Assert.All(files, Sub(name) Assert.True(File.Exists(name)))
        Answers.Enqueue("Yes")
        Click(f.DeleteStudent)
        Assert.Equal("Student Ann has been deleted", Messages.Last())
        Assert.All(files, Sub(name) Assert.False(File.Exists(name)))
        Assert.Equal({"Teacher"}, f.studentlist.Items.Cast(Of String).ToArray())
        Assert.Equal("Teacher", f.studentlist.SelectedItem)
        Assert.Equal("Teacher", f.LabDataStudentName.Text)
    End Sub

    <Fact>
    Sub ScanSettingsAreSavedAndReadBack()
        MakeStudent("Ann", 1190, Settings.TIME_SCAN, 3, 32000)
        Dim f = Options("Ann")
        f.TabControl1.SelectedTab = f.TabPage2
        ' Clicking a radio button, as a user would, checks it; the trackbar holds the interval in
        ' seconds.
        Click(f.RadioScanStep)
        f.TrackBar1.Value = 6
        Click(f.ButtonSaveScan)
        Assert.Equal("Options saved for Ann", Messages.Last())
        ' The saved lines are the name, the id, the speed 32000, the scan type on the fourth line
        ' and the interval 6, each number with a leading space.
        Assert.Equal({"Ann", " 1190", " 32000", " 1", " 6"}, File.ReadAllLines(OptionsFile(1190)))
        ' Selecting another row and back reloads Ann from her file, so the asserts check what was
        ' saved, not what the controls still show.
        f.studentlist.SelectedItem = "Teacher"
        f.studentlist.SelectedItem = "Ann"
        Assert.True(f.RadioScanStep.Checked)
        Assert.Equal(6, f.TrackBar1.Value)
        Click(f.RadioScanTimed)
        f.TrackBar1.Value = 9
        Click(f.ButtonSaveScan)
        f.studentlist.SelectedItem = "Teacher"
        f.studentlist.SelectedItem = "Ann"
        Assert.True(f.RadioScanTimed.Checked)
        Assert.Equal(9, f.TrackBar1.Value)
    End Sub

    <Fact>
    Sub AnimationSpeedShowsGoesFasterAndSlowerAndSaves()
        MakeStudent("Ann", 1190, Settings.TIME_SCAN, 3, 400)
        Dim f = Options("Ann")
        f.TabControl1.SelectedTab = f.TabPage3
        ' The highest Left seen during the demo is kept, since the hand returns to its start
        ' before the click ends.
        Dim start = f.PicHandSpeed.Left, farthest = start
        Dim moved As EventHandler = Sub() farthest = Math.Max(farthest, f.PicHandSpeed.Left)
        AddHandler f.PicHandSpeed.LocationChanged, moved
        ' Button1 plays the demo within the click: the hand reaches start + 300 and ends back at
        ' start.
        Click(f.Button1)
        RemoveHandler f.PicHandSpeed.LocationChanged, moved
        Assert.Equal(start + 300, farthest)
        Assert.Equal(start, f.PicHandSpeed.Left)
        ' Each faster click lowered the speed value: 400 to 200, then to 100; a third click at 100
        ' only shows a refusal box.
        Click(f.Button2)
        Assert.Equal(200, f.newKillCycle)
        Click(f.Button2)
        Assert.Equal(100, f.newKillCycle)
        Click(f.Button2)
        Assert.Equal({"Can't go any faster"}, Messages.ToArray())
        Click(f.Button3)
        Assert.Equal(200, f.newKillCycle)
        Click(f.ButtonSaveSpeed)
        ' The options file's third line holds the speed value, saved here as " 200".
        Assert.Equal(" 200", File.ReadAllLines(OptionsFile(1190))(2))
    End Sub

    <Fact>
    Sub ViewStudentDataOpensTheStatsFilesOrTellsThereIsNoData()
        MakeStudent("Ann", 1190, Settings.STEP_SCAN, 3, 32000)
        Dim f = Options("Ann")
        f.TabControl1.SelectedTab = f.TabPage4
        ' Button6 opens the csv and Button7 the txt, per the asserts below; before any stats
        ' exist, each shows the no-data box instead.
        Click(f.Button6)
        Click(f.Button7)
        Assert.Equal({"No data collected for student Ann", "No data collected for student Ann"}, Messages.ToArray())
        Settings.activityNumPresses = 1
        Settings.write_stats()
        ' Explored catches the path handed to explorer, so the opened file is checked without a
        ' real viewer starting.
        Assert.Equal(StatsFile(1190, "csv"), Explored(Sub() Click(f.Button6)))
        Assert.Equal(StatsFile(1190, "txt"), Explored(Sub() Click(f.Button7)))
        ' Still two messages: once the files exist, neither button shows a box.
        Assert.Equal(2, Messages.Count)
    End Sub

    <Fact>
    Sub MainMenuButtonsOnTheOtherTabs()
        Dim f = Form()
        ' The loop reopens Options for each button and selects the TabPage that holds it, found
        ' from its Parent, before clicking.
        For Each menu In {f.ButtonScanMainMenu, f.ButtonSpeedMainMenu, f.Button8}
            Click(f.PicOptions)
            f.TabControl1.SelectedTab = CType(menu.Parent, TabPage)
            Click(menu)
            Assert.True(f.PanelLogo.Visible)
            Assert.False(f.PanelOptions.Visible)
        Next
    End Sub

    ''' <summary>Also the rule that a run with no select press writes no stats.</summary>
    <Fact>
    Sub LoginRunsTheCheckedActivitiesUntilTheExitLink()
        MakeStudent("Gus", 1190, Settings.STEP_SCAN, 3, 1)
        Dim f = Form()
        Click(f.PicStart)
        f.ListLogon.SelectedItem = "Gus"
        ' Gus uses step scanning, while the Teacher's restored file has timed scanning with 3
        ' seconds, so the label shows which login is selected.
        Assert.StartsWith("Access Method for Gus is Step Scanning", f.LabelLogonScanType.Text)
        f.ListLogon.SelectedItem = "Teacher"
        Assert.StartsWith("Access Method for Teacher is timed scanning with 3 second", f.LabelLogonScanType.Text)
        Click(f.ButtonCheckAll)
        Assert.Equal(27, f.CheckActivity.CheckedItems.Count)
        Click(f.ButtonUncheckAll)
        Assert.Equal(0, f.CheckActivity.CheckedItems.Count)
        ' With nothing checked, the click shows a warning box that "OK" answers, and no activity
        ' waits.
        Assert.Empty(Run("OK"))
        Assert.Equal("Please check off at least one activity", Messages.Last())
        f.CheckActivity.SetItemChecked(13, True)
        f.CheckActivity.SetItemChecked(16, True)
        ' "Cancel" on the Teacher's confirm box runs neither checked item and leaves the login
        ' frame showing.
        Assert.Empty(Run("Cancel"))
        Assert.Contains("Data is not collected for the Teacher login.", Messages.Last())
        Assert.True(f.FrameLogon.Visible)
        f.ListLogon.SelectedItem = "Gus"
        ' Only wafers_3 waits: the double click at its first wait ends the whole run, so item 16
        ' never starts and no Esc is pressed.
        Assert.Equal({"wafers_3"}, Run("OK", Keys.None).ToArray())
        Assert.Contains("Data on each activity will be automatically calculated and saved for Gus.", Messages.Last())
        Assert.True(f.FrameLogon.Visible)
        ' Leaving by the exit link keeps the checks in place, unlike the finished run at the start
        ' of the next test, which leaves item 13 unchecked.
        Assert.Equal({13, 16}, f.CheckActivity.CheckedIndices.Cast(Of Integer).ToArray())
        Assert.False(Keystrokes.pressed_esc)
        Assert.False(File.Exists(StatsFile(1190, "csv")))
    End Sub

    ''' <summary>Also the rules: the csv header is written once, and nothing is written for the Teacher.</summary>
    <Fact>
    Sub StatsAreAddedForAStudentAndNotForTheTeacher()
        Dim f = Form()
        ' Play deletes 9001's stats files, runs item 13 to its end as Tester, and leaves that
        ' login selected for the next run.
        Play(13)
        Assert.False(f.CheckActivity.GetItemChecked(13))
        f.CheckActivity.SetItemChecked(13, True)
        ' One Enter, then Esc: this second run adds a "did not finish" line with 1 press and 0
        ' wrong.
        Run("OK", Keys.Enter, Keys.Escape)
        Dim csv = File.ReadAllLines(StatsFile(9001, "csv")), txt = File.ReadAllText(StatsFile(9001, "txt"))
        Assert.Equal(6, csv.Length)
        Assert.Equal(1, csv.Count(Function(line) line.StartsWith("Date,Activity,")))
        Assert.EndsWith(",Did not finish the activity, 1, 0", csv.Last())
        ' Each split count minus one gives the number of occurrences: two runs give two "Activity
        ' = " entries, while the student heading appears once.
        Assert.Equal(2, txt.Split({"Activity = "}, StringSplitOptions.None).Length - 1)
        Assert.Equal(1, txt.Split({"Statistics for Tester"}, StringSplitOptions.None).Length - 1)
        ' Clearing the selection first means setting Teacher is always a change of selection.
        f.ListLogon.ClearSelected()
        f.ListLogon.SelectedItem = "Teacher"
        f.CheckActivity.SetItemChecked(13, True)
        Run("OK", Keys.Enter, Keys.Escape)
        Assert.False(File.Exists(StatsFile(1111, "csv")))
        Assert.False(File.Exists(StatsFile(1111, "txt")))
    End Sub

    ''' <summary>
    ''' Runs the action with a test-made "explorer" first on PATH that writes down what it was
    ''' handed, an argument a line, and returns that.
    ''' </summary>
    Private Shared Function Explored(ByVal action As Action) As String
        ' A random folder name keeps each call's "handed" file apart from any earlier call's.
        Dim folder = Path.Combine(Path.GetTempPath(), "vm-explorer-" & Path.GetRandomFileName())
        Dim handed = Path.Combine(folder, "handed")
        Dim searchPath = Environment.GetEnvironmentVariable("PATH")
        Directory.CreateDirectory(folder)
        ' The script writes each argument it receives on its own line, so a path split at spaces
        ' would show up as several lines.
        File.WriteAllText(Path.Combine(folder, "explorer"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > " & handed & vbLf)
        ' The last argument, True, makes Shell wait for chmod, so the script is executable before
        ' PATH points to it.
        Shell("chmod +x " & Path.Combine(folder, "explorer"), AppWinStyle.Hide, True)
        ' Prepending the folder puts this script ahead of every other explorer on PATH for
        ' processes started during the action.
        Environment.SetEnvironmentVariable("PATH", folder & Path.PathSeparator & searchPath)
        Try
            action()
            Dim started = Now
            ' AndAlso binds tighter than OrElse, so the loop ends once the file holds a finished
            ' line or after 10 seconds.
            Do Until File.Exists(handed) AndAlso File.ReadAllText(handed).EndsWith(vbLf) OrElse Now.Subtract(started).TotalSeconds > 10
                Threading.Thread.Sleep(50)
            Loop
            ' Returns Nothing when explorer was not run within the wait.
            Return If(File.Exists(handed), File.ReadAllText(handed).TrimEnd(), Nothing)
        Finally
            ' In Finally, so PATH is restored and the folder removed even when the action throws.
            Environment.SetEnvironmentVariable("PATH", searchPath)
            Directory.Delete(folder, True)
        End Try
    End Function

    ''' <summary>
    ''' The User Guide picture runs the first "explorer" on PATH with the guide beside the program, as
    ''' one argument also where the program's folder has spaces.
    ''' </summary>
    <Fact>
    Sub UserGuidePictureOpensTheGuideWithExplorer()
        Assert.Equal(globvars.appPath & "aobj_user_guide.htm", Explored(Sub() Click(Form().PicUserGuide)))
        Dim installed = globvars.appPath
        ' A folder with spaces checks that the guide path reaches explorer as one argument and not
        ' split into pieces.
        globvars.appPath = "/opt/Virtual Motor Skills/"
        Try
            Assert.Equal("/opt/Virtual Motor Skills/aobj_user_guide.htm", Explored(Sub() Click(Form().PicUserGuide)))
        Finally
            ' Restored so Dispose and later tests work on the real program folder.
            globvars.appPath = installed
        End Try
        ' The real guide file sits beside the program and holds the login section.
        Assert.Contains("<h2>Start: Student Login</h2>", File.ReadAllText(globvars.appPath & "aobj_user_guide.htm"))
    End Sub
End Class
