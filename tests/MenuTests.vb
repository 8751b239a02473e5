Imports vm

Public Class MenuTests
    <Fact>
    Sub MainMenuPicturesReachTheirScreens()
        ' Form() shows the default Form1 instance if it is hidden and starts Driver's timer that
        ' answers message boxes, so clicks below act on a visible form.
        Dim f = Form()
        Click(f.PicOptions)
        Assert.True(f.PanelOptions.Visible)
        Assert.Contains("Teacher", f.studentlist.Items.Cast(Of String))
        Click(f.ButtonSelectMainMenu)
        Assert.True(f.PanelLogo.Visible)
        Click(f.PicStart)
        Assert.True(f.FrameLogon.Visible)
        ' The login's activity list is expected to hold 27 items, the same count the other tests
        ' index into.
        Assert.Equal(27, f.CheckActivity.Items.Count)
        Click(f.Button4)
        Assert.True(f.PanelLogo.Visible)
        ' Clicking PictureBox1 on the main menu closes the form. A later Form() call gets a fresh
        ' default instance, because My.Forms replaces a disposed one.
        Click(f.PictureBox1)
        Assert.True(f.IsDisposed)
    End Sub

    <Theory>
    <InlineData(Settings.STEP_SCAN)>
    <InlineData(Settings.TIME_SCAN)>
    Sub WaitForStepEndsOnStepSelectAndEsc(ByVal scanType As Integer)
        Dim f = Form()
        Settings.setScanType = scanType
        Settings.setScanSeconds = 0.2
        ' Cleared first, so the Space-only pass below can show that wait_for_step ended without
        ' Esc being seen.
        Keystrokes.pressed_esc = False
        ' The timer's ticks can only run while wait_for_step is blocked on this same thread, so a
        ' test that returns at all shows the wait pumps messages and ends on the key pressed.
        Dim t = Every(50, Sub() Press(Keys.Space))
        f.wait_for_step()
        t.Stop()
        Assert.False(Keystrokes.pressed_enter Or Keystrokes.pressed_esc)
        t = Every(50, Sub() Press(Keys.Enter))
        f.wait_for_step()
        t.Stop()
        Assert.True(Keystrokes.pressed_enter)
        t = Every(50, Sub() Press(Keys.Escape))
        f.wait_for_step()
        t.Stop()
        Assert.True(Keystrokes.pressed_esc)
        ' Reset so the Esc flag from this test does not carry into the next run.
        Keystrokes.pressed_esc = False
    End Sub
End Class
