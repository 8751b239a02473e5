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
        ' The hand must step to the next stop by itself before each Enter.
        Dim line = Play(11, 120, 0.3)
        Settings.setScanType = Settings.STEP_SCAN
        Assert.Contains("Timed Scanning with a " & Str(0.3) & " second interval", line)
        Assert.Contains("Finished the activity", line)
        Assert.EndsWith("," & Str(10) & "," & Str(0), line)
    End Sub
End Class
