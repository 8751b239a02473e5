Imports vm

''' <summary>
''' Plays the kitchen and household activities from the login's Start Activities to their reward
''' screens; Play selects every stop in turn, so the press and error counts are known in advance.
''' </summary>
Public Class KitchenTests
    <Fact>
    Sub Wine()
        Assert.EndsWith(",Finished the activity, 6, 0", Play(14))
    End Sub

    <Fact>
    Sub Shoes()
        ' The first shoe fits the first box (6 presses, 2 wrong) or the second (5 presses, 1 wrong).
        Dim line = Play(17)
        Assert.True(line.EndsWith(",Finished the activity, 6, 2") Or line.EndsWith(",Finished the activity, 5, 1"), line)
    End Sub

    <Fact>
    Sub Wafers()
        Assert.EndsWith(",Finished the activity, 42, 15", Play(13))
    End Sub

    <Fact>
    Sub Pencils()
        Assert.EndsWith(",Finished the activity, 12, 0", Play(19))
    End Sub

    <Fact>
    Sub TennisBalls()
        Assert.EndsWith(",Finished the activity, 12, 6", Play(7))
    End Sub

    <Fact>
    Sub PiggyBank()
        Assert.EndsWith(",Finished the activity, 20, 12", Play(10))
    End Sub
End Class
