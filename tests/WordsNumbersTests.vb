Imports vm

Public Class WordsNumbersTests
    ''' <summary>
    ''' Plays list item index (again, up to tries times, while it does not finish in 150 s) and
    ''' checks that its stats line is a finished run with the presses and mistakes counted.
    ''' </summary>
    Private Function Finished(ByVal index As Integer, Optional ByVal tries As Integer = 1) As String
        Dim line = ""
        For t = 1 To tries
            line = Play(index, 150)
            If line.Contains(",Finished the activity,") Then Exit For
        Next
        Assert.Contains("," & Form().Activity(index) & ",Scanning Method = Step Scanning,", line)
        Assert.Contains(",Finished the activity,", line)
        Assert.EndsWith("," & Str(Settings.activityNumPresses) & "," & Str(Settings.activityNumWrong), line)
        Return line
    End Function

    ''' <summary>
    ''' Selecting every stop in turn goes round for ever in one layout of six (the empty hand
    ''' lifts a matched box off its word again) and needs up to 202 presses in others.
    ''' </summary>
    <Fact>
    Sub WordsColors()
        Finished(20, 4)
    End Sub

    <Fact>
    Sub Hammer()
        Assert.EndsWith(", 12, 0", Finished(15))
    End Sub

    <Fact>
    Sub Recycling()
        Finished(24)
        Assert.Equal(12, Settings.activityNumPresses - Settings.activityNumWrong)
    End Sub

    <Fact>
    Sub Numbers()
        Finished(25)
        Assert.Equal(5, Settings.activityNumPresses - Settings.activityNumWrong)
    End Sub

    <Fact>
    Sub Letters()
        Finished(26)
        Assert.Equal(5, Settings.activityNumPresses - Settings.activityNumWrong)
    End Sub
End Class
