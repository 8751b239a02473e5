Imports System.IO
Imports Microsoft.Win32
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub studentlist_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles studentlist.SelectedIndexChanged

        Settings.setStudentName = studentlist.Text 'line loads variable because form settings are hidden

        ' The ID is looked up from the name before any options are loaded. DeleteStudent and the
        ' results buttons build their file names from this ID, not from the list text.
        Settings.setStudentId = Settings.Student_id(Settings.setStudentName)

        populate_screen_options(Settings.setStudentName)

        ' populate_screen_options has just loaded changeKillCycle from this student's settings, so
        ' this must stay after it; the faster and slower buttons then start from the student's
        ' saved speed.
        newKillCycle = changeKillCycle

        LabelStudentSpeed.Text = "Animation Speed Setting for " + Settings.setStudentName
        LabDataStudentName.Text = Settings.setStudentName
        LabelStudentScan.Text = "Scan Setting for " + Settings.setStudentName
        DeleteStudent.Text = "Click this button to delete " + Settings.setStudentName

    End Sub

    Private Sub ButtonAddStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddStudent.Click

        Dim search_option As String
        Dim found_available_number As Integer

        'we must assume that teacher deleted students, basically guess at an unused ID number
        'search the option names and find an open student ID
        TextAddStudent.Text = LTrim(RTrim(TextAddStudent.Text))

        If Len(TextAddStudent.Text) = 0 Then
            MsgBox("Please enter a student name", MsgBoxStyle.OkOnly, "Virtual Motor Skills")
            Exit Sub
        End If

        ' The duplicate check compares the trimmed name with the first line of every options file,
        ' ignoring case, so "Ann" and "ann" count as the same student.
        If duplicate_name(TextAddStudent.Text) = True Then
            MsgBox("Student already exists", MsgBoxStyle.OkOnly, "Virtual Motor Skills")
            Exit Sub
        End If

        ' The defaults and the name go into Settings only once the add is accepted, so a refused
        ' add leaves the selected student's settings for the Save buttons.
        Settings.setScanType = TIME_SCAN
        Settings.setScanSeconds = 3
        Settings.setKillCycles = 32000
        changeKillCycle = 32000
        Settings.setStudentName = TextAddStudent.Text

        ' Student IDs start at 1111, and the search takes the first number with no options file.
        ' If 1111 and 1113 exist it picks 1112, so an ID freed by a delete is used again.
        found_available_number = 1111

        ' Str puts a leading space before a positive number, so Str(1111) gives " 1111"; the trim
        ' makes the name student_1111_options.lgn.
        search_option = globvars.appPath + "student_" + LTrim(RTrim(Str(found_available_number))) + "_options.lgn"

yy2:
        If File.Exists(search_option) = True Then
            found_available_number = found_available_number + 1
            search_option = globvars.appPath + "student_" + LTrim(RTrim(Str(found_available_number))) + "_options.lgn"
            GoTo yy2
        End If

        Settings.setStudentId = found_available_number

        ' The options file must be written before the next add, because the ID search only sees
        ' IDs that already have a file.
        Settings.write_student_options(Settings.setStudentId)

        studentlist.Items.Add(TextAddStudent.Text)

        studentlist.Text = TextAddStudent.Text
        studentlist.Refresh()

        TextAddStudent.Text = ""


    End Sub

    Private Sub DeleteStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteStudent.Click

        Dim search_option As String
        Dim Answer As Object
        Dim Deleted_name As String

        'delete student
        If LTrim(RTrim(LCase(studentlist.Text))) = "teacher" Then
            MsgBox("Teacher cannot be deleted", MsgBoxStyle.OkOnly, "Virtual Motor Skills")
            Exit Sub
        End If

        Answer = MsgBox("Are you sure you want to delete student " + studentlist.Text + "?", MsgBoxStyle.YesNo, "Virtual Motor Skills")
        If Answer = MsgBoxResult.No Then Exit Sub

        ' The files are found by Settings.setStudentId, which the selection-change handler sets,
        ' so the ID must belong to the name shown in the list.
        search_option = globvars.appPath + "stats_" + LTrim(RTrim(Str(Settings.setStudentId))) + "_student.csv"
        If File.Exists(search_option) = True Then File.Delete(search_option)

        search_option = globvars.appPath + "stats_" + LTrim(RTrim(Str(Settings.setStudentId))) + "_student.txt"
        If File.Exists(search_option) = True Then File.Delete(search_option)

        ' Deleting the stats files along with the options file means a new student who gets this
        ' ID again starts with no earlier results.
        search_option = globvars.appPath + "student_" + LTrim(RTrim(Str(Settings.setStudentId))) + "_options.lgn"
        If File.Exists(search_option) = True Then File.Delete(search_option)

        Deleted_name = studentlist.Text
        studentlist.Items.Remove(studentlist.Text)
        studentlist.Text = "Teacher"
        studentlist.Refresh()
        MsgBox("Student " + Deleted_name + " has been deleted", MsgBoxStyle.OkOnly, "Virtual Motor Skills")
        ' After a delete the options screen shows the teacher's settings.
        populate_screen_options("Teacher")

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim filename As String

        filename = globvars.appPath + "stats_" + LTrim(RTrim(Str(Settings.setStudentId))) + "_student.csv"
        ' Shows a message instead of opening anything when this student has no results file yet.
        If File.Exists(filename) = True Then Process.Start(filename) Else MsgBox("No data collected for student " + Settings.setStudentName, MsgBoxStyle.OkOnly, "Virtual Motor Skills")


    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim filename As String

        filename = globvars.appPath + "stats_" + LTrim(RTrim(Str(Settings.setStudentId))) + "_student.txt"
        If File.Exists(filename) = True Then Process.Start(filename) Else MsgBox("No data collected for student " + Settings.setStudentName, MsgBoxStyle.OkOnly, "Virtual Motor Skills")


    End Sub

    Private Sub ButtonSelectMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectMainMenu.Click

        show_main_menu()

    End Sub

    Private Sub ButtonSaveScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveScan.Click

        ' If neither radio button is checked, the scan type keeps its previous value.
        If RadioScanStep.Checked = True Then Settings.setScanType = STEP_SCAN
        If RadioScanTimed.Checked = True Then Settings.setScanType = TIME_SCAN
        Settings.setScanSeconds = TrackBar1.Value

        Settings.write_student_options(Settings.setStudentId)

        MsgBox("Options saved for " + Settings.setStudentName, MsgBoxStyle.OkOnly, "Virtual Motor Skills")

    End Sub

    Private Sub ButtonScanMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonScanMainMenu.Click

        show_main_menu()

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        move_hand()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Halves the last value that was animated, not the value most recently set; 32000 becomes
        ' 16000, then 8000. Math.Round rounds halves to even, so 125 becomes 62.
        changeKillCycle = Math.Round(newKillCycle / 2)

        ' At the floor changeKillCycle is set to 100, the hand is not animated and newKillCycle
        ' keeps its old value, so Save stores 100 while the next press halves the old value again.
        If changeKillCycle < 100 Then

            MsgBox("Can't go any faster", MsgBoxStyle.OkOnly, "Virtual Motor Skills")
            changeKillCycle = 100
            Exit Sub
        End If

        move_hand()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Doubling has no upper limit here; 32000 becomes 64000.
        changeKillCycle = newKillCycle * 2
        move_hand()

    End Sub

    Private Sub ButtonSaveSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveSpeed.Click

        'save speed options
        Settings.setKillCycles = changeKillCycle
        Settings.write_student_options(Settings.setStudentId)
        MsgBox("Options saved for student: " + Settings.setStudentName, MsgBoxStyle.OkOnly, "Virtual Motor Skills")

    End Sub

    Private Sub ButtonSpeedMainMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSpeedMainMenu.Click

        show_main_menu()

    End Sub

    ''' <summary>
    ''' Scan type 1 is step scanning and 2 is timed; any other value leaves both radio buttons as
    ''' they were.
    ''' </summary>
    Private Sub populate_screen_options(ByVal parm_studentName As String)

        'put the appropriate screen options on the options screen

        Settings.read_student_options(parm_studentName)
        If Settings.setScanType = STEP_SCAN Then RadioScanStep.Checked = True
        If Settings.setScanType = TIME_SCAN Then RadioScanTimed.Checked = True
        ' A TrackBar throws if Value is outside its Minimum to Maximum range, so the saved scan
        ' seconds must lie within the slider's range.
        TrackBar1.Value = Settings.setScanSeconds
        changeKillCycle = Settings.setKillCycles

    End Sub

    Private Sub move_hand()

        Dim stepCount As Double
        Dim startLeft As Integer
        Dim i As Double

        stopSpeedTest = False

        newKillCycle = changeKillCycle
        Label3.Text = Str(newKillCycle)

        ' The buttons are hidden and DoEvents is called before the blocking loop, so they
        ' disappear on screen during the run and cannot start a second run.
        Button1.Visible = False
        Button2.Visible = False
        Button3.Visible = False
        Application.DoEvents()

        startLeft = PicHandSpeed.Left

        For stepCount = 1 To 300 'number of times the hand will operate

            PicHandSpeed.Left = PicHandSpeed.Left + 1

            'delay according to designated kill cycle
            For i = 1 To newKillCycle
            Next i

        Next stepCount

        ' The picture goes back to its starting Left, so every run starts from the same place.
        PicHandSpeed.Left = startLeft

        Button1.Visible = True
        Button2.Visible = True
        Button3.Visible = True
        Application.DoEvents()

    End Sub

    Private Sub show_main_menu()

        FrameActivity.Visible = False
        PanelOptions.Visible = False
        ' Going back to the main menu hides the activity and options panels and shows the logo
        ' panel.
        PanelLogo.Visible = True

    End Sub

    Private Sub show_options()

        TabControl1.SelectedIndex = 0

        'put the students in the combo box on the options screen
        studentlist.Items.Clear()

        Dim di As New IO.DirectoryInfo(globvars.appPath)
        Dim aryFi As IO.FileInfo() = di.GetFiles("student_*_options.lgn")
        Dim fi As IO.FileInfo
        Dim myFile As System.IO.StreamReader
        Dim contents As String
        Dim x As Integer

        For Each fi In aryFi

            myFile = New System.IO.StreamReader(fi.FullName)

            contents = myFile.ReadLine()

            x = 0

            ' ReadLine returns Nothing at the end of the file, and VB compares Nothing equal to
            ' "", so the loop stops at the end or at the first blank line. A file whose first line
            ' is blank adds no name.
            Do While contents <> ""

                x = x + 1

                If x = 1 Then 'names of students options will be first line of file
                    studentlist.Items.Add(contents)
                End If

                contents = myFile.ReadLine()

            Loop

            myFile.Close()

        Next

        ' The teacher's options are loaded first; setting Text below to a name that is in the list
        ' changes the selection, and the handler then loads that student's settings instead.
        populate_screen_options("Teacher") 'set up options for the teacher initially
        If Settings.setStudentName = "" Then
            studentlist.Text = "Teacher"
        Else
            studentlist.Text = Settings.setStudentName
        End If

        FrameActivity.Visible = False
        PanelOptions.Visible = True
        PanelLogo.Visible = False
        Application.DoEvents()

    End Sub

    Private Sub show_logon()

        Dim i As Integer
        Dim j As Integer

        ListLogon.Items.Clear()

        Dim di As New IO.DirectoryInfo(globvars.appPath)
        Dim aryFi As IO.FileInfo() = di.GetFiles("student_*_options.lgn")
        Dim fi As IO.FileInfo
        Dim myFile As System.IO.StreamReader
        Dim contents As String

        For Each fi In aryFi

            myFile = New System.IO.StreamReader(fi.FullName)

            contents = myFile.ReadLine()

            j = 0

            Do While contents <> ""

                j = j + 1

                If j = 1 Then 'names of students options will be first line of file
                    ListLogon.Items.Add(contents)
                End If

                contents = myFile.ReadLine()

            Loop

            myFile.Close()

        Next

        ' With no student selected yet, the logon screen starts on the teacher.
        If Settings.setStudentName = "" Then
            Settings.read_student_options("Teacher")
            ListLogon.Text = "Teacher"
        Else
            Settings.read_student_options(Settings.setStudentName)
            ListLogon.Text = Settings.setStudentName
        End If

        FrameActivity.Visible = False
        PanelOptions.Visible = False
        PanelLogo.Visible = False

        FrameLogon.BringToFront()
        FrameLogon.Visible = True

        ' Each index here must match the index tested in ButtonStartActivities, because the
        ' checklist is filled in this order and item i starts Activity(i).
        Activity(0) = "Pegboard with 1 Wooden Peg - Put the peg into the slot"
        Activity(1) = "Pegboard with 2 Wooden Pegs - Put the pegs in the slots"
        Activity(2) = "Pegboard with 3 Wooden Pegs - Put the pegs in the slots"
        Activity(3) = "Pegboard with 2 Different Colored Pegs - Must match colors"
        Activity(4) = "Pegboard with 3 Different Colored Pegs - Must match colors"
        Activity(5) = "Light Bulbs - Put all the bulbs in the sockets"
        Activity(6) = "Put the lollypops on the sticks"
        Activity(7) = "Put the tennis balls in the can"
        Activity(8) = "Put the paper in the printer"
        Activity(9) = "Pick up the trash and throw it in the garbage can"
        Activity(10) = "Piggy Bank - Put all the coins in the bank"
        Activity(11) = "Put all the groceries in the bag"
        Activity(12) = "Put the crayons in the crayon box"
        Activity(13) = "Put the wafers in the box"
        Activity(14) = "Pour the grape juice into the cups"
        Activity(15) = "Hammer the nails into the wood"
        Activity(16) = "Stack the blocks to build one big tower"
        Activity(17) = "Match the shoes"
        Activity(18) = "Put the rings on the peg in size order with the biggest on the bottom"
        Activity(19) = "Sharpen the pencils and put them in the pencil holder"
        Activity(20) = "Put the colored boxes over the matching word"
        Activity(21) = "Put the objects into the containers with the same shape"
        Activity(22) = "Put the nuts and bolts in their proper container"
        Activity(23) = "Sort the silverware"
        Activity(24) = "Put the bottles and cans in the proper recycling container"
        Activity(25) = "Pick the numbers from lowest to highest"
        Activity(26) = "Pick the letters in alphabetical order"

        CheckActivity.Items.Clear()
        For i = 0 To 26
            CheckActivity.Items.Add(Activity(i))
        Next i

        Application.DoEvents()

    End Sub

    Private Function duplicate_name(ByVal parm_name As String) As Boolean

        Dim di As New IO.DirectoryInfo(globvars.appPath)
        Dim aryFi As IO.FileInfo() = di.GetFiles("student_*_options.lgn")
        Dim fi As IO.FileInfo
        Dim myFile As System.IO.StreamReader
        Dim contents As String

        For Each fi In aryFi

            myFile = New System.IO.StreamReader(fi.FullName)

            contents = myFile.ReadLine()

            ' Only the first line of each file, the student's name, is compared.
            If LCase(contents) = LCase(parm_name) Then
                myFile.Close()
                duplicate_name = True
                Exit Function
            End If

            myFile.Close()

        Next

        duplicate_name = False

    End Function

    Private Sub TabPage4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage4.Click

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim search_option As String
        Dim found_available_number As Integer

        Settings.setScanType = TIME_SCAN
        Settings.setScanSeconds = 3
        Settings.setKillCycles = 32000
        changeKillCycle = 32000

        TextAddStudent.Text = LTrim(RTrim(TextAddStudent.Text))
        Settings.setStudentName = TextAddStudent.Text

        If Len(TextAddStudent.Text) = 0 Then
            MsgBox("Please enter a student name", MsgBoxStyle.OkOnly, "Virtual Motor Skills")
            Exit Sub
        End If

        If duplicate_name(TextAddStudent.Text) = True Then
            MsgBox("Student already exists", MsgBoxStyle.OkOnly, "Virtual Motor Skills")
            Exit Sub
        End If

        found_available_number = 1111

        search_option = globvars.appPath + "student_" + LTrim(RTrim(Str(found_available_number))) + "_options.lgn"

        ' Same search as ButtonAddStudent: the first number from 1111 upward with no options file.
        Do While File.Exists(search_option) = True
            found_available_number = found_available_number + 1
            search_option = globvars.appPath + "student_" + LTrim(RTrim(Str(found_available_number))) + "_options.lgn"
        Loop

        Settings.setStudentId = found_available_number

        Settings.write_student_options(Settings.setStudentId)

        studentlist.Items.Add(TextAddStudent.Text)

        studentlist.Text = TextAddStudent.Text
        studentlist.Refresh()

        TextAddStudent.Text = ""

    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Dim filename As String

        filename = globvars.appPath + "stats_" + LTrim(RTrim(Str(Settings.setStudentId))) + "_student.csv"
        ' Process.Start on a file path opens it with the program Windows links to .csv files.
        If File.Exists(filename) = True Then Process.Start(filename) Else MsgBox("No data collected for student " + Settings.setStudentName, MsgBoxStyle.OkOnly, "Virtual Motor Skills")

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        Dim filename As String

        filename = globvars.appPath + "stats_" + LTrim(RTrim(Str(Settings.setStudentId))) + "_student.txt"
        ' Opens the text results file with the program Windows links to .txt files.
        If File.Exists(filename) = True Then Process.Start(filename) Else MsgBox("No data collected for student " + Settings.setStudentName, MsgBoxStyle.OkOnly, "Virtual Motor Skills")

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        show_main_menu()

    End Sub

    Private Sub LabStudentLit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ListLogon_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListLogon.SelectedIndexChanged

        Settings.setStudentName = ListLogon.Text

        Settings.read_student_options(Settings.setStudentName)

        ' Step scanning uses two switches, Space and Enter; timed scanning uses one switch, Enter.
        If Settings.setScanType = STEP_SCAN Then
            LabelLogonScanType.Text = "Access Method for " + Settings.setStudentName + " is Step Scanning" + vbCr + vbCr + "Two Switches" + vbCr + vbCr + "Switch Emulation" + vbCr + "<Space> key steps, <Enter> key selects"
        End If

        If Settings.setScanType = TIME_SCAN Then
            LabelLogonScanType.Text = "Access Method for " + Settings.setStudentName + " is timed scanning with " + LTrim(RTrim(Str(Settings.setScanSeconds))) + " second scan intervals" + vbCr + vbCr + "One Switch" + vbCr + vbCr + "Switch Emulation" + vbCr + "<Enter> key selects"
        End If


    End Sub

    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        FrameLogon.Visible = False
        PanelLogo.Visible = True

    End Sub

    Private Sub ButtonStartActivities_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStartActivities.Click


        Dim CheckState As System.Windows.Forms.CheckState
        Dim info As String
        Dim msg As Object
        Dim answer As Object
        Dim items_checked_off As Boolean = False
        Dim i As Integer

        For i = 0 To CheckActivity.Items.Count - 1
            CheckState = CheckActivity.GetItemCheckState(i)
            ' Only fully Checked items count; an indeterminate item does not start anything.
            If CheckState = CheckState.Checked = True Then items_checked_off = True
        Next

        If items_checked_off = False Then
            MsgBox("Please check off at least one activity", MsgBoxStyle.OkOnly, "Virtual Motor Skills")
            Exit Sub
        End If

        info = ""

        ' This exact, case-sensitive match on "Teacher" picks the message saying no data is
        ' collected; the delete check trims and ignores case.
        If Settings.setStudentName = "Teacher" Then
            info = "You are currently logging in as " + Settings.setStudentName + "." + vbLf + vbLf + "Data is not collected for the Teacher login." + vbLf + vbLf + "Note: To return this menu prior to finishing up all of the selected activities," + vbLf + "press the Escape key <Esc> within an activity."
        Else
            info = "You are currently logging in as " + Settings.setStudentName + "." + vbLf + vbLf + "Data on each activity will be automatically calculated and saved for " + Settings.setStudentName + "." + vbLf + vbLf + "Note: To return this menu prior to finishing up all of the selected activities," + vbLf + "press the Escape key <Esc> within an activity."
        End If

        answer = MsgBox(info, MsgBoxStyle.OkCancel, "Virtual Motor Skills")

        If answer = MsgBoxResult.Cancel Then Exit Sub

        FrameLogon.Visible = False
        ' Mono leaves the keys on the hidden Start button, where Space would click it again.
        Me.Focus()

        ' Activities run in list order, because only one of the If blocks below can match a given
        ' i; the order of the blocks does not matter.
        For i = 0 To CheckActivity.Items.Count - 1

            CheckState = CheckActivity.GetItemCheckState(i)
            msg = ""
            If Settings.setScanType = STEP_SCAN Then msg = "Step Scanning - <Space> key scans, <Enter> key or left mouse click selects"
            If Settings.setScanType = TIME_SCAN Then msg = "Timed Scanning - <Enter> key or left mouse click selects, scan seconds = " + Str(Settings.setScanSeconds)

            settingInfo = "Logged in as " + Settings.setStudentName + "            Scan Settings: " + msg
            LabelInfo.Text = settingInfo + "          " + "Erroneous presses =  0"
            LabelInfo.Left = 1
            ' The info label spans the full width of the form.
            LabelInfo.Width = Me.Width
            LabelInfo.Top = 1
            LabelInfo.Visible = True

            ExitLink.ShowExitLink()

            'put entire run loop in here that can check the boxes
            If CheckState = CheckState.Checked Then

                If i = 4 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    pegboard_3_color()
                End If

                ' Each activity sets pressed_esc when Esc is pressed, and leaving here skips the
                ' rest of the list.
                If pressed_esc Then Exit For

                If i = 2 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    pegboard_3_wood()
                End If

                If pressed_esc Then Exit For

                If i = 3 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    pegboard_2_color()
                End If

                If pressed_esc Then Exit For

                If i = 1 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    pegboard_2_wood()
                End If

                If pressed_esc Then Exit For

                If i = 0 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    pegboard_1_wood()
                End If

                If pressed_esc Then Exit For

                If i = 10 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    piggy_bank_5_coins()
                End If

                If pressed_esc Then Exit For

                If i = 5 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Light_Bulb_2()
                End If

                If pressed_esc Then Exit For

                If i = 14 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    wine_6()
                End If

                If pressed_esc Then Exit For

                If i = 12 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    crayons_4()
                End If

                If pressed_esc Then Exit For

                If i = 15 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    hammer_6()
                End If

                If pressed_esc Then Exit For

                If i = 18 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Ring_Sizes_3()
                End If

                If pressed_esc Then Exit For

                If i = 7 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    tennis_balls_3()
                End If

                If pressed_esc Then Exit For

                If i = 6 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Lollypop_2()
                End If

                If pressed_esc Then Exit For

                If i = 8 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Printer_3()

                End If

                If pressed_esc Then Exit For

                If i = 9 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    trash_4()

                End If

                If pressed_esc Then Exit For

                If i = 16 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Leggo_5()

                End If

                If pressed_esc Then Exit For

                If i = 11 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    grocery_5()

                End If

                If pressed_esc Then Exit For

                If i = 17 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    shoes_2()
                End If


                If pressed_esc Then Exit For

                If i = 13 Then 'wafers_3
                    currentActivity = Activity(i)
                    'if previously checked off
                    wafers_3()
                End If

                If pressed_esc Then Exit For

                If i = 19 Then 'pencil_4
                    currentActivity = Activity(i)
                    'if previously checked off
                    pencil_4()
                End If

                If i = 20 Then 'words_colors_3
                    currentActivity = Activity(i)
                    'if previously checked off
                    words_colors_3()
                End If

                If i = 21 Then 'Shape_Sorting
                    currentActivity = Activity(i)
                    'if previously checked off
                    Shape_Sorting()
                End If


                If i = 22 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Hardware_Sorting()
                End If

                If i = 23 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Silverware()
                End If

                If i = 24 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Recycling()
                End If

                If i = 25 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Numbers_5()
                End If

                If i = 26 Then
                    currentActivity = Activity(i)
                    'if previously checked off
                    Letters_5()
                End If


                ' This check also covers activities 19 to 26, which have no check of their own
                ' after them.
                If pressed_esc Then Exit For

                ' An activity is unchecked only when it ends without Esc, so after an Esc the list
                ' still holds that activity and the ones after it for the next start.
                CheckActivity.SetItemChecked(i, False)

            End If

        Next

        ExitLink.HideExitLink()

        ' pressed_esc is reset so the next start does not stop at once.
        pressed_esc = False
        LabelInfo.Visible = False


        FrameActivity.Visible = False
        FrameLogon.Visible = True

    End Sub

    ''' <summary>
    ''' Shows hand frames 1 up to parm_close_amount from files named appPath + Hand_Filename +
    ''' "_N.jpg"; with 3 that is _1, _2, _3. Every file in that range must exist, or FromFile
    ''' throws.
    ''' </summary>
    Public Sub form_hand_close(ByVal parm_close_amount As Integer)

        Timer_Hand.Start()

        For index As Integer = 1 To parm_close_amount

            Dim fn As String = globvars.appPath + Hand_Filename & "_" & CStr(index) & ".jpg"
            If picHand.Image IsNot Nothing Then picHand.Image.Dispose()
            picHand.Image = System.Drawing.Image.FromFile(fn)

            'wait for next frame time to show next frame
            Do While Show_Next_Frame = False
                Application.DoEvents()
            Loop

            ' Clearing the flag after each frame makes every frame wait for its own tick, so a
            ' frame is shown once per timer interval.
            Show_Next_Frame = False

        Next index

        Timer_Hand.Stop()

    End Sub

    ''' <summary>
    ''' Plays the same frames as form_hand_close in reverse, so with 3 it shows _3, _2, _1 and the
    ''' hand ends on frame 1.
    ''' </summary>
    Public Sub form_hand_open(ByVal parm_close_amount As Integer)

        Timer_Hand.Start()

        For index As Integer = parm_close_amount To 1 Step -1

            Dim fn As String = globvars.appPath + Hand_Filename & "_" & CStr(index) & ".jpg"
            If picHand.Image IsNot Nothing Then picHand.Image.Dispose()
            picHand.Image = System.Drawing.Image.FromFile(fn)

            'wait for next frame time to show next frame
            Do While Show_Next_Frame = False
                Application.DoEvents()
            Loop

            Show_Next_Frame = False

        Next index

        Timer_Hand.Stop()

    End Sub

    Private Sub Timer_Hand_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Hand.Tick

        Show_Next_Frame = True

    End Sub

    Private Sub FrameActivity_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrameActivity.Enter


    End Sub

    ''' <summary>
    ''' A press counts as a selection only when a MouseUp has come since the last counted press;
    ''' clearing up_clicked uses it up. Any mouse button counts, and it sets the same flag as the
    ''' Enter key.
    ''' </summary>
    Private Sub Form1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        'use this routine to start to determine whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened

        If up_clicked = True Then
            pressed_enter = True
            up_clicked = False
        End If

    End Sub

    Private Sub Form1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        'use this routine to near the end of determining whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened

        up_clicked = True

    End Sub

    Private Sub Graphic1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Graphic1.Click


    End Sub

    ''' <summary>
    ''' Same rule as Form1_MouseDown, so clicking this graphic selects just as clicking the form
    ''' does.
    ''' </summary>
    Private Sub Graphic1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graphic1.MouseDown

        'use this routine to start to determine whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened
        'picker_select1, for example, is set to true when one of the items is selected
        If up_clicked = True Then
            pressed_enter = True
            up_clicked = False
        End If

    End Sub

    Private Sub Graphic2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graphic2.MouseDown

        'use this routine to start to determine whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened
        'picker_select1, for example, is set to true when one of the items is selected
        If up_clicked = True Then
            pressed_enter = True
            up_clicked = False
        End If


    End Sub

    Private Sub Graphic3_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graphic3.MouseDown

        'use this routine to start to determine whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened
        'picker_select1, for example, is set to true when one of the items is selected
        If up_clicked = True Then
            pressed_enter = True
            up_clicked = False
        End If


    End Sub

    Private Sub Graphic4_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graphic4.MouseDown

        'use this routine to start to determine whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened
        'picker_select1, for example, is set to true when one of the items is selected
        If up_clicked = True Then
            pressed_enter = True
            up_clicked = False
        End If

    End Sub

    Private Sub Graphic5_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graphic5.MouseDown

        'use this routine to start to determine whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened
        'picker_select1, for example, is set to true when one of the items is selected
        If up_clicked = True Then
            pressed_enter = True
            up_clicked = False
        End If

    End Sub

    Private Sub Graphic6_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graphic6.MouseDown

        'use this routine to start to determine whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened
        'picker_select1, for example, is set to true when one of the items is selected
        If up_clicked = True Then
            pressed_enter = True
            up_clicked = False
        End If

    End Sub

    Private Sub Graphic7_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graphic7.MouseDown

        'use this routine to start to determine whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened
        'picker_select1, for example, is set to true when one of the items is selected
        If up_clicked = True Then
            pressed_enter = True
            up_clicked = False
        End If

    End Sub

    Private Sub Graphic8_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Graphic8.MouseDown

        'use this routine to start to determine whether or not a mouse click event occurs
        'you must have the MouseDown procedure and the MouseUp standard procedure in order to determine if a true click happened
        'picker_select1, for example, is set to true when one of the items is selected
        If up_clicked = True Then
            pressed_enter = True
            up_clicked = False
        End If

    End Sub

End Class
