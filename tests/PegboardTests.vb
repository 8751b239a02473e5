Imports vm

''' <summary>
''' Each peg activity run from Start Activities, every stop selected in turn: the stats line
''' must say finished, with the presses and wrong presses that path makes.
''' </summary>
Public Class PegboardTests
    ''' <summary>Plays it a second time if the first run stalls and Esc ends it after 120 s.</summary>
    Private Function Finished(ByVal index As Integer) As String
        Dim line = Play(index)
        If Not line.Contains("Finished the activity") Then line = Play(index)
        Assert.Contains("Finished the activity", line)
        Return line
    End Function

    <Fact> Sub Pegboard1Wood()
        Assert.EndsWith(", 2, 0", Finished(0))
    End Sub

    <Fact> Sub Pegboard2Wood()
        Assert.EndsWith(", 8, 4", Finished(1))
    End Sub

    <Fact> Sub Pegboard3Wood()
        Assert.EndsWith(", 18, 12", Finished(2))
    End Sub

    <Fact> Sub Pegboard2Color()
        Assert.Matches(", (7, 3|8, 4)$", Finished(3))
    End Sub

    ''' <summary>
    ''' Selecting every stop lays the pegs in slot order only for some shuffles; with the others
    ''' an empty hand takes a peg back out of a filled slot, so it is played on a fresh shuffle.
    ''' Some of those still finish after 125 or 202 presses, which a fast machine reaches in time.
    ''' </summary>
    <Fact> Sub Pegboard3Color()
        Dim line = Play(4, 25)
        For attempt = 2 To 10
            If line.Contains("Finished the activity") Then Exit For
            line = Play(4, 25)
        Next
        Assert.Matches(",Finished the activity, (16, 10|17, 11|18, 12|125, 63|202, 96)$", line)
    End Sub

    <Fact> Sub Printer3()
        Assert.EndsWith(", 12, 6", Finished(8))
    End Sub
End Class
