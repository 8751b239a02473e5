Imports vm

Public Class SortingTests
    ''' <summary>Plays the activity to its end; Play's Enter, Space pattern always makes some wrong presses.</summary>
    Private Sub Finishes(ByVal index As Integer)
        Dim line = Play(index)
        Assert.Contains("Finished the activity", line)
        Assert.EndsWith("," & Str(Settings.activityNumPresses) & "," & Str(Settings.activityNumWrong), line)
        Assert.True(Settings.activityNumWrong > 0)
    End Sub

    <Fact> Sub LightBulbs()
        Finishes(5)
    End Sub

    <Fact> Sub Lollypops()
        Finishes(6)
    End Sub

    <Fact> Sub Trash()
        Finishes(9)
    End Sub

    <Fact> Sub Hardware()
        Finishes(22)
    End Sub

    <Fact> Sub Silverware()
        Finishes(23)
    End Sub
End Class
