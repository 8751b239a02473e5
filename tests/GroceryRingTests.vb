Imports vm

Public Class GroceryRingTests
    <Fact>
    Sub Grocery()
        ' Enter at the belt picks, Enter at the bag drops: five items, ten presses, no mistakes.
        Dim line = Play(11)
        Assert.Contains("Finished the activity", line)
        Assert.EndsWith("," & Str(10) & "," & Str(0), line)
    End Sub

    <Fact>
    Sub RingSizes()
        Dim line = Play(18)
        Assert.Contains("Finished the activity", line)
        Assert.True(Settings.activityNumWrong > 0)
        Assert.EndsWith("," & Str(Settings.activityNumPresses) & "," & Str(Settings.activityNumWrong), line)
        ' Stacked on the base, the widest ring is at the bottom and the narrowest on top.
        Dim f = Form()
        Assert.Equal({140, 180, 220}, {f.Graphic1, f.Graphic2, f.Graphic3}.OrderBy(Function(r) r.Top).Select(Function(r) r.Width))
    End Sub

    <Fact>
    Sub GroceryUnderTimedScanning()
        ' As Driver.Play, but timed: the hand must step to the next stop by itself before each Enter.
        Dim f = Form()
        Click(f.PicStart)
        Settings.setStudentId = 9001 : Settings.setStudentName = "Tester"
        Settings.setScanType = Settings.TIME_SCAN : Settings.setScanSeconds = 0.3 : Settings.setKillCycles = 1
        Dim csv = vm.globvars.appPath & "stats_9001_student.csv"
        File.Delete(csv) : File.Delete(Path.ChangeExtension(csv, "txt"))
        f.CheckActivity.SetItemChecked(11, True)
        Dim started = Now, lastLeft = -1
        Dim t = Every(40, Sub()
                              If Now.Subtract(started).TotalSeconds > 120 Then Press(Keys.Escape)
                              If Not New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "wait_for_step") Then Exit Sub
                              If f.picHand.Left = lastLeft Then Exit Sub
                              lastLeft = f.picHand.Left
                              Press(Keys.Enter)
                          End Sub)
        Answers.Enqueue("OK")
        Click(f.ButtonStartActivities)
        t.Stop()
        Settings.setScanType = Settings.STEP_SCAN
        Dim line = File.ReadAllLines(csv).Last()
        Assert.Contains("Timed Scanning with a " & Str(0.3) & " second interval", line)
        Assert.Contains("Finished the activity", line)
        Assert.EndsWith("," & Str(10) & "," & Str(0), line)
    End Sub
End Class
