Imports vm

Public Class NewActivityTests
    <Theory>
    <InlineData(12)>
    <InlineData(16)>
    <InlineData(21)>
    Sub RunsToTheRewardAndCountsWrongPresses(ByVal index As Integer)
        ' Play's alternating Enter and Space selects every stop, so some presses here are expected
        ' to be wrong.
        Dim line = Play(index)
        ' The csv line names the checked list item, followed by a comma.
        Assert.Contains(Form().CheckActivity.Items(index).ToString() & ",", line)
        Assert.Contains("Finished the activity", line)
        Assert.True(Settings.activityNumWrong > 0)
        Assert.EndsWith("," & Str(Settings.activityNumPresses) & "," & Str(Settings.activityNumWrong), line)
    End Sub
End Class
