Imports vm

Public Class ActivityTests
    <Fact>
    Sub Wafers()
        Dim line = Play(13)
        Assert.Contains("Finished the activity", line)
        Assert.EndsWith("," & Str(Settings.activityNumPresses) & "," & Str(Settings.activityNumWrong), line)
    End Sub
End Class
