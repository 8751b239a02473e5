' Runs two switch-scanning activities on the form, plus the reward shown after either one is
' finished. In pegboard_3_color and wine_6 a hand or bottle picture steps through six fixed stops.
' Each pass of the main loop waits in wait_for_step, then acts at the current stop when
' pressed_enter is set, or else moves one stop right, wrapping from stop 6 back to stop 1. Both
' methods reset the activity statistics, count presses, call BADSTAT on wrong moves and call
' write_stats on Esc or on completion; only completion sets the finished status and calls
' Reward_Screen. Reward_Screen rotates through numbered picture and voice files using counters
' kept on the form between calls.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pegboard game with three shuffled colored pegs on a table and three shuffled colored slots.
    ''' Stops 1 to 3 sit above the table positions and stops 4 to 6 above the slots. slotInfo uses
    ''' the same numbering: hasPeg holds the gObj index of the peg at that place (0 for none), and
    ''' entries 4 to 6 also hold the color the slot accepts. A slot only gains a peg in the
    ''' matching-color branch, so a full board means every peg is matched.
    ''' </summary>
    Public Sub pegboard_3_color()
        'peg that the hand is holding (0 = none)
        Dim heldPeg As Integer
        'scanning array of hand stops
        Dim scan(6) As scanStops
        Dim finished_activity As Boolean
        Dim pegFileName(3) As String
        Dim slotFileName(3) As String
        ' closeAmount holds the value passed to form_hand_close when gripping each peg; every
        ' entry is set to 10 below, so all pegs are gripped alike.
        Dim closeAmount(6) As Integer
        Dim handTop As Integer
        Dim val As Integer
        Dim robotHand As hand

        'reset pictureboxes
        clearPicBoxes()
        ' Clearing pressed_esc keeps an Esc from an earlier activity from ending this one at the
        ' first step.
        up_pressed = True
        pressed_esc = False

        'set up activity in a better place at the top of the screen
        Me.FrameActivity.Visible = False
        ' Centres the frame in the form: a form 1024 wide and a frame 800 wide give Left 112.
        Me.FrameActivity.Left = (Me.Width - Me.FrameActivity.Width) / 2
        Me.FrameActivity.Top = (Me.Height - Me.FrameActivity.Height) / 2
        Me.FrameActivity.Visible = True
        Dim allOK As Boolean
        Dim scanCounter As Integer
        Dim shuffleSlots, shufflePegs As Boolean
        Dim player As New System.Media.SoundPlayer

        ' Set text for Activity
        Me.LabelActivity.Text = "Put the colored pegs into the matching colored slots"
        shufflePegs = False
        shuffleSlots = False
        allOK = False
        finished_activity = False
        'reset stop values
        For val = 1 To 6
            scan(val).x = 0
            scan(val).y = 0
            closeAmount(val) = 10
        Next
        ' Showing the form and pumping messages first lets it paint before the pictures are
        ' loaded.
        Me.Show()
        Application.DoEvents()

        Dim gObj(3) As graphic 'peg pictures
        Dim gSlot(3) As graphic 'board pictures
        Dim slotInfo(6) As pegboardInfo

        ' Pegs start as blue, purple and red in gObj 1 to 3, with table positions 1 to 3 holding
        ' pegs 1 to 3. Slots 4 to 6 start as blue, purple and red and hold no peg.
        pegFileName(1) = "peg_blue.jpg"
        gObj(1).color = "blue"
        slotInfo(1).hasPeg = 1
        pegFileName(2) = "peg_purple.jpg"
        gObj(2).color = "purple"
        slotInfo(2).hasPeg = 2
        pegFileName(3) = "peg_red.jpg"
        gObj(3).color = "red"
        slotInfo(3).hasPeg = 3
        slotFileName(1) = "pegboard_blue.jpg"
        slotInfo(4).requiredColor = "blue"
        slotFileName(2) = "pegboard_purple.jpg"
        slotInfo(5).requiredColor = "purple"
        slotFileName(3) = "pegboard_red.jpg"
        slotInfo(6).requiredColor = "red"

        'shuffle using random number generator
        Randomize()
        shufflePegs = True
        Dim temp As Integer
        If shufflePegs Then
            ' Each index is swapped with a random index from 1 to 3. Rnd returns a value in [0,
            ' 1), so 3 * Rnd() + 1 lies in [1, 4) and Int gives 1, 2 or 3; for example, Rnd 0.7
            ' gives 3.1 and then 3. A swap with itself leaves the entry unchanged.
            For val = 1 To 3
                temp = Int(3 * Rnd() + 1) 'generate 1-3 numbers
                ' The file name and color are swapped together so each peg picture keeps the color
                ' string used by the match test.
                switchStrings(pegFileName(val), pegFileName(temp)) ' switch pictures files names
                switchStrings(gObj(val).color, gObj(temp).color) ' switch colors
            Next
        End If
        shuffleSlots = True
        If shuffleSlots Then
            For val = 1 To 3
                temp = Int(3 * Rnd() + 1) 'generate 1-3 numbers
                switchStrings(slotFileName(val), slotFileName(temp)) ' switch pictures files names
                ' The slot picture and its requiredColor move together; slotInfo is offset by 3
                ' because the slots occupy entries 4 to 6.
                switchStrings(slotInfo(val + 3).requiredColor, slotInfo(temp + 3).requiredColor)
            Next
        End If

        ' Files are loaded before set_location because the slot positions below are computed from
        ' the loaded widths.
        set_file(appPath & pegFileName(1), 1, gObj(1), 0, 0)
        set_file(appPath & pegFileName(2), 2, gObj(2), 0, 0)
        set_file(appPath & pegFileName(3), 3, gObj(3), 0, 0)
        set_file(appPath & slotFileName(1), 4, gSlot(1), 50, 60)
        set_file(appPath & slotFileName(2), 5, gSlot(2), 50, 60)
        set_file(appPath & slotFileName(3), 6, gSlot(3), 50, 60)

        ' Pegs stand at x 85, 215 and 345. The slots start at x 450, and each later slot is placed
        ' one pixel past the right edge of the one before, so 100-pixel slots sit at 450, 551 and
        ' 652.
        set_location(85, 430, gObj(1).pb)
        set_location(215, 430, gObj(2).pb)
        set_location(345, 430, gObj(3).pb)
        set_location(450, 500, gSlot(1).pb)
        set_location(gSlot(1).pb.Left + gSlot(1).pb.Width + 1, 500, gSlot(2).pb)
        set_location(gSlot(2).pb.Left + gSlot(2).pb.Width + 1, 500, gSlot(3).pb)

        ' The hand travels 230 pixels above the top of a peg standing on the slots; with a slot
        ' top of 500 and a peg height of 120, handTop is 150.
        handTop = gSlot(1).pb.Top - gObj(1).pb.Height - 230
        Hand_Filename = "hand"
        Timer_Hand.Interval = 25
        robotHand = New hand(3, handTop, "open", Hand_Filename, 75, 180)

        'scan stops above the pegs
        For val = 1 To 3
            ' Each stop is placed so the hand's offset point lines up with the object's offset
            ' point, so the grip lands on the peg when the hand goes straight down.
            scan(val).x = gObj(val).pb.Left + gObj(val).XoffSet - robotHand.getXOffSet()
            scan(val).y = handTop - robotHand.getXOffSet()
        Next
        'scan stops above the slots
        For val = 4 To 6
            scan(val).x = gSlot(val - 3).pb.Left + gSlot(val - 3).XoffSet - robotHand.getXOffSet()
            scan(val).y = handTop - robotHand.getXOffSet()
        Next

        ' Each peg is brought to front after its slot so that pegs draw over the pegboard.
        For val = 1 To 3
            showGraphic(gObj(val))
            showGraphic(gSlot(val))
            gSlot(val).pb.BringToFront()
            gObj(val).pb.BringToFront()
        Next

        'draw the table
        picBack1.Left = 30
        picBack1.Top = gObj(1).pb.Top + gObj(1).pb.Height
        picBack1.Image = Image.FromFile(appPath & "table_for_pegs.jpg")
        picBack1.Visible = True

        ' The status is preset to the unfinished text so an Esc exit records it unchanged; only
        ' the normal end of the loop overwrites it.
        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"
        Application.DoEvents()

        player.SoundLocation = appPath & "announce_colored_pegs.wav"
        player.Load()
        ' PlaySync blocks, so scanning does not start until the announcement ends.
        player.PlaySync()

        'display hand at first stop
        robotHand.move_right_until(scan(1).x, setKillCycles)
        scanCounter = 1
        player.SoundLocation = appPath & "aobj_scan_noise.wav"
        player.Load()
        player.Play()

        ' Each pass handles one step: Esc leaves without the reward, Enter acts at the current
        ' stop, and any other step moves to the next stop.
        Do
            Application.DoEvents()
            wait_for_step()
            Application.DoEvents()
            If pressed_esc Then
                activityEndTime = Now
                write_stats()
                Exit Sub
            End If

            If pressed_enter Then
                activityNumPresses = activityNumPresses + 1
                player.SoundLocation = appPath & "aobj_enter_pressed.wav"
                player.Load()
                player.Play()

                'pegs on the table
                If scanCounter >= 1 And scanCounter <= 3 Then
                    If slotInfo(scanCounter).hasPeg > 0 Then
                        If heldPeg = 0 Then
                            'pick up the peg (and close the hand)
                            heldPeg = slotInfo(scanCounter).hasPeg
                            ' The hand lowers until its grip offset meets the peg's grip offset,
                            ' then closes using that peg's closeAmount entry.
                            robotHand.move_down_until(gObj(heldPeg).pb.Top + gObj(heldPeg).YoffSet - robotHand.getYOffSet(), setKillCycles)
                            form_hand_close(closeAmount(heldPeg))
                            player.SoundLocation = appPath & "aobj_grab_peg.wav"
                            player.Load()
                            player.Play()
                            ' Hand and peg rise one pixel at a time together until the hand is
                            ' back at the stop height, so the peg stays in the grip.
                            Do While picHand.Top > scan(scanCounter).y
                                robotHand.move_up_amount(1, setKillCycles)
                                move_amount(gObj(heldPeg), "up", 1)
                                slotInfo(scanCounter).hasPeg = 0
                            Loop
                        Else
                            'another peg is in the way
                            BADSTAT()
                            ' Lower the carried peg until its bottom touches the top of the
                            ' blocking peg, then raise it again still held, so heldPeg is
                            ' unchanged.
                            Do While gObj(heldPeg).pb.Top + gObj(heldPeg).pb.Height < gObj(slotInfo(scanCounter).hasPeg).pb.Top
                                robotHand.move_down_amount(1, setKillCycles)
                                move_amount(gObj(heldPeg), "down", 1)
                            Loop
                            player.SoundLocation = appPath & "aobj_peg_collide.wav"
                            player.Load()
                            player.PlaySync()
                            player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                            player.Load()
                            player.PlaySync()
                            Do While picHand.Top > scan(scanCounter).y
                                robotHand.move_up_amount(1, setKillCycles)
                                move_amount(gObj(heldPeg), "up", 1)
                            Loop
                        End If
                    Else
                        If heldPeg = 0 Then
                            'nothing to pick up
                            BADSTAT()
                            ' With nothing to grab, the hand drops to a fixed height, closes on
                            ' nothing while the message plays, then opens and returns.
                            robotHand.move_down_until(picBack1.Top - gObj(1).pb.Height - 200, setKillCycles)
                            form_hand_close(10)
                            player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                            player.Load()
                            player.PlaySync()
                            form_hand_open(10)
                            robotHand.move_up_until(scan(scanCounter).y, setKillCycles)
                        Else
                            'put the peg down on the table
                            Do While gObj(heldPeg).pb.Top + gObj(heldPeg).pb.Height < picBack1.Top
                                robotHand.move_down_amount(1, setKillCycles)
                                move_amount(gObj(heldPeg), "down", 1)
                            Loop
                            slotInfo(scanCounter).hasPeg = heldPeg
                            heldPeg = 0
                            player.SoundLocation = appPath & "aobj_peg_down_light.wav"
                            player.Load()
                            player.PlaySync()
                            form_hand_open(10)
                            Do While picHand.Top > scan(scanCounter).y
                                robotHand.move_up_amount(1, setKillCycles)
                            Loop
                        End If
                    End If
                End If

                'slots on the pegboard
                If scanCounter >= 4 And scanCounter <= 6 Then
                    If heldPeg > 0 Then
                        If slotInfo(scanCounter).hasPeg > 0 Then
                            'slot already has a peg
                            BADSTAT()
                            ' This bump works as at the table: the held peg stops with its bottom
                            ' on top of the seated peg and goes back up, leaving heldPeg
                            ' unchanged.
                            Do While gObj(heldPeg).pb.Top + gObj(heldPeg).pb.Height < gObj(slotInfo(scanCounter).hasPeg).pb.Top
                                robotHand.move_down_amount(1, setKillCycles)
                                move_amount(gObj(heldPeg), "down", 1)
                            Loop
                            player.SoundLocation = appPath & "aobj_peg_collide.wav"
                            player.Load()
                            player.PlaySync()
                            player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                            player.Load()
                            player.PlaySync()
                            Do While picHand.Top > scan(scanCounter).y
                                robotHand.move_up_amount(1, setKillCycles)
                                move_amount(gObj(heldPeg), "up", 1)
                            Loop
                        Else
                            allOK = True
                            If allOK Then
                                ' The color strings are compared exactly, so they match only when
                                ' the shuffled peg and slot carry the same name.
                                If gObj(heldPeg).color = slotInfo(scanCounter).requiredColor Then
                                    ' Place Peg in PinBoard Slot
                                    Do While gObj(heldPeg).pb.Top < gSlot(scanCounter - 3).pb.Top - gObj(heldPeg).pb.Height
                                        robotHand.move_down_amount(1, setKillCycles)
                                        move_amount(gObj(heldPeg), "down", 1)
                                    Loop
                                    form_hand_open(10)
                                    ' Bringing the peg to front keeps it drawn over the slot
                                    ' picture while it sinks.
                                    gObj(heldPeg).pb.BringToFront()
                                    Do While gObj(heldPeg).pb.Top < gSlot(scanCounter - 3).pb.Top - gSlot(scanCounter - 3).YoffSet
                                        move_amount(gObj(heldPeg), "down", 1)
                                        kill_time(setKillCycles)
                                    Loop
                                    player.SoundLocation = appPath & "aobj_drop_peg.wav"
                                    player.Load()
                                    player.PlaySync()
                                    player.SoundLocation = appPath & "aobj_say_good_matching.wav"
                                    player.Load()
                                    player.PlaySync()
                                    ' Record the slot's peg only after the drop, and clear heldPeg
                                    ' so the hand is empty for the upward loop.
                                    slotInfo(scanCounter).hasPeg = heldPeg
                                    heldPeg = 0
                                    Do While picHand.Top > scan(scanCounter).y
                                        robotHand.move_up_amount(1, setKillCycles)
                                    Loop
                                Else
                                    'colors don't match
                                    BADSTAT()
                                    gObj(heldPeg).pb.BringToFront()
                                    ' On a mismatch the peg only goes down until its bottom is 40
                                    ' pixels below the top of the first slot, then comes back up
                                    ' still held, so slotInfo does not change.
                                    Do While gObj(heldPeg).pb.Top + gObj(heldPeg).pb.Height < gSlot(1).pb.Top + 40
                                        robotHand.move_down_amount(1, setKillCycles)
                                        move_amount(gObj(heldPeg), "down", 1)
                                    Loop
                                    player.SoundLocation = appPath & "aobj_say_colors_dont_match.wav"
                                    player.Load()
                                    player.PlaySync()
                                    Do While picHand.Top > scan(scanCounter).y
                                        robotHand.move_up_amount(1, setKillCycles)
                                        move_amount(gObj(heldPeg), "up", 1)
                                    Loop
                                End If
                            End If
                        End If
                    ElseIf slotInfo(scanCounter).hasPeg > 0 Then
                        'take the peg out of the slot
                        heldPeg = slotInfo(scanCounter).hasPeg
                        ' Removing a peg mirrors picking one up from the table. The slot is
                        ' cleared only after the lift, and the finish test below then sees it as
                        ' empty.
                        robotHand.move_down_until(gObj(heldPeg).pb.Top + gObj(heldPeg).YoffSet - robotHand.getYOffSet(), setKillCycles)
                        form_hand_close(closeAmount(heldPeg))
                        Do While picHand.Top > scan(scanCounter).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(gObj(heldPeg), "up", 1)
                        Loop
                        slotInfo(scanCounter).hasPeg = 0
                    Else
                        'nothing to pick up
                        BADSTAT()
                        ' Here the hand drops until its own bottom edge reaches the top of the
                        ' slots, rather than to a peg position.
                        Do While picHand.Top + robotHand.getheight() < gSlot(1).pb.Top
                            robotHand.move_down_amount(1, setKillCycles)
                        Loop
                        form_hand_close(10)
                        player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        player.Load()
                        player.PlaySync()
                        form_hand_open(10)
                        Do While picHand.Top > scan(scanCounter).y
                            robotHand.move_up_amount(1, setKillCycles)
                        Loop
                    End If
                End If

                'whether game is done
                finished_activity = True
                activityEndTime = Now
                For val = 4 To 6
                    If slotInfo(val).hasPeg = 0 Then
                        finished_activity = False
                    End If
                Next
                If finished_activity Then
                    Exit Do
                End If
            Else
                'move hand to next stop
                scanCounter = scanCounter + 1
                ' After stop 6 the hand returns to stop 1 while a looping sound plays. It goes 5
                ' pixels past the stop so that the right-moving loop below brings it back onto the
                ' stop exactly.
                If scanCounter > 6 Then
                    scanCounter = 1
                    player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                    player.Load()
                    player.PlayLooping()
                    If heldPeg = 0 Then
                        ' The return passes one eighth of setKillCycles, or one sixteenth per
                        ' pixel when carrying, where hand and peg move left together one pixel at
                        ' a time.
                        robotHand.move_left_until(scan(scanCounter).x - 5, setKillCycles / 8)
                    Else
                        Do While picHand.Left > scan(scanCounter).x - 5
                            robotHand.move_left_amount(1, setKillCycles / 16)
                            move_amount(gObj(heldPeg), "left", 1)
                        Loop
                    End If
                    player.Stop()
                End If
                player.SoundLocation = appPath & "aobj_hand_next.wav"
                player.Load()
                player.Play()
                ' Both branches move the hand one pixel at a time until its left edge reaches the
                ' stop; only the carrying branch also moves the peg, so it stays under the hand.
                Do While picHand.Left < scan(scanCounter).x
                    If heldPeg > 0 Then
                        robotHand.move_right_amount(1, setKillCycles)
                        move_amount(gObj(heldPeg), "right", 1)
                    Else
                        robotHand.move_right_amount(1, setKillCycles)
                    End If
                Loop
                player.SoundLocation = appPath & "aobj_scan_noise.wav"
                player.Load()
                player.Play()
            End If
        Loop

        ' Reaching this point means the loop ended through the finish test, not through Esc.
        activityStatus = "Finished the activity"
        write_stats()
        Reward_Screen()
    End Sub

    ''' <summary>
    ''' Bottle pouring game with six cups in a row and one stop above each. cupInfo reuses
    ''' pegboardInfo, where hasPeg is 0 for an empty cup and 1 for a filled one; the game ends when
    ''' all six are filled.
    ''' </summary>
    Public Sub wine_6()
        Dim scan(6) As scanStops  'stops 1 through 6
        Dim done As Boolean   ' whether task is finished
        Dim cupFileName(6) As String
        Dim gCup(6) As graphic   'cup pictures
        Dim cupInfo(6) As pegboardInfo
        Dim handTop As Integer
        Dim val As Integer
        Dim robotHand As hand

        'reset pictureboxes
        clearPicBoxes()
        up_pressed = True
        pressed_esc = False
        'set up activity in a better place at the top of the screen
        Me.FrameActivity.Visible = False
        Me.FrameActivity.Left = (Me.Width - Me.FrameActivity.Width) / 2
        Me.FrameActivity.Top = (Me.Height - Me.FrameActivity.Height) / 2
        Me.FrameActivity.Visible = True
        Dim scanCounter As Integer
        Dim player As New System.Media.SoundPlayer
        ' Set text for Activity
        Me.LabelActivity.Text = "Pour the grape juice into the cups"
        done = False
        'reset stop values and cups
        For val = 1 To 6
            scan(val).x = 0
            scan(val).y = 0
            cupInfo(val).hasPeg = 0
            ' All cups start from the same empty picture, each loaded with its own number from 1
            ' to 6.
            cupFileName(val) = "cup_0.jpg"
            set_file(appPath & cupFileName(val), val, gCup(val), 0, 0)
        Next
        Me.Show()
        Application.DoEvents()
        Randomize()

        ' Cups start at x 50 and y 500, each placed 30 pixels past the right edge of the one
        ' before, so 80-pixel cups sit at 50, 160, 270, 380, 490 and 600.
        set_location(50, 500, gCup(1).pb)
        set_location(gCup(1).pb.Left + gCup(1).pb.Width + 30, 500, gCup(2).pb)
        set_location(gCup(2).pb.Left + gCup(2).pb.Width + 30, 500, gCup(3).pb)
        set_location(gCup(3).pb.Left + gCup(3).pb.Width + 30, 500, gCup(4).pb)
        set_location(gCup(4).pb.Left + gCup(4).pb.Width + 30, 500, gCup(5).pb)
        set_location(gCup(5).pb.Left + gCup(5).pb.Width + 30, 500, gCup(6).pb)

        ' With the cups at y 500, the bottle travels at y 250. Its offsets are 0, so each stop is
        ' simply 5 pixels right of the cup's left edge.
        handTop = gCup(1).pb.Top - 250
        Hand_Filename = "bottle"
        Timer_Hand.Interval = 30
        robotHand = New hand(3, handTop, "open", Hand_Filename, 0, 0)

        For val = 1 To 6
            scan(val).x = gCup(val).pb.Left + 5
            scan(val).y = handTop
        Next
        For val = 1 To 6
            showGraphic(gCup(val))
        Next

        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"
        Application.DoEvents()

        player.SoundLocation = appPath & "announce_wine.wav"
        player.Load()
        player.PlaySync()

        'display bottle at first stop
        robotHand.move_right_until(scan(1).x, setKillCycles)
        scanCounter = 1
        player.SoundLocation = appPath & "aobj_scan_noise.wav"
        player.Load()
        player.Play()

        Do
            Application.DoEvents()
            wait_for_step()
            Application.DoEvents()
            If pressed_esc Then
                activityEndTime = Now
                write_stats()
                Exit Sub
            End If

            If pressed_enter Then
                activityNumPresses = activityNumPresses + 1

                ' A filled cup cannot be poured again; the press still counts and is marked wrong.
                If cupInfo(scanCounter).hasPeg > 0 Then
                    'cup is already full
                    BADSTAT()
                    form_hand_close(4)
                    Application.DoEvents()
                    player.SoundLocation = appPath & "aobj_say_glass_full.wav"
                    player.Load()
                    player.PlaySync()
                    form_hand_open(4)
                Else
                    ' Pour the grape juice
                    form_hand_close(10)
                    player.SoundLocation = appPath & "aobj_pouring.wav"
                    player.Load()
                    player.Play()
                    Show_Next_Frame = False
                    ' The pour shows ten frames, cup_1.jpg to cup_10.jpg; Str puts a leading space
                    ' before positive numbers, so LTrim and RTrim turn " 3" into "3". Each old
                    ' image is disposed before the next is loaded, since Image.FromFile keeps its
                    ' file open while the image lives.
                    For val = 1 To 10
                        Timer_Hand.Start()
                        If gCup(scanCounter).pb.Image IsNot Nothing Then gCup(scanCounter).pb.Image.Dispose()
                        gCup(scanCounter).pb.Image = Image.FromFile(appPath & "cup_" & LTrim(RTrim(Str(val))) & ".jpg")
                        gCup(scanCounter).pb.Refresh()
                        ' Nothing in this method sets Show_Next_Frame, so each frame stays until
                        ' it is set elsewhere while Timer_Hand runs; DoEvents lets that happen.
                        Do While Not Show_Next_Frame
                            Application.DoEvents()
                        Loop
                        Show_Next_Frame = False
                        Timer_Hand.Stop()
                    Next
                    player.Stop()
                    form_hand_open(10)
                    player.SoundLocation = appPath & "aobj_say_very_good.wav"
                    player.Load()
                    player.PlaySync()
                    ' Setting hasPeg to 1 is what both the full-cup check and the finish test
                    ' read.
                    cupInfo(scanCounter).hasPeg = 1
                End If

                'whether task is finished
                done = True
                activityEndTime = Now
                For val = 1 To 6
                    If cupInfo(val).hasPeg = 0 Then
                        done = False
                    End If
                Next
                If done Then
                    Exit Do
                End If
            Else
                'move bottle to next cup
                scanCounter = scanCounter + 1
                ' The wrap-around works as in the pegboard game, but the bottle carries nothing,
                ' so one call slides it back.
                If scanCounter > 6 Then
                    scanCounter = 1
                    player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                    player.Load()
                    player.PlayLooping()
                    robotHand.move_left_until(scan(scanCounter).x - 5, setKillCycles / 8)
                    player.Stop()
                End If
                player.SoundLocation = appPath & "aobj_hand_next.wav"
                player.Load()
                player.Play()
                Do While picHand.Left < scan(scanCounter).x
                    robotHand.move_right_amount(1, setKillCycles)
                Loop
                player.SoundLocation = appPath & "aobj_scan_noise.wav"
                player.Load()
                player.Play()
            End If
        Loop

        activityStatus = "Finished the activity"
        write_stats()
        Reward_Screen()
    End Sub

    ' Closing activity
    Public Sub Reward_Screen()
        ' Shows the next of five thumbs-up pictures centred in the activity frame, plays a fanfare
        ' and then the next of eight spoken rewards, and hides the picture. Both PlaySync calls
        ' block, so the picture stays up until both sounds end.
        Dim rew_num As String
        Dim player As New System.Media.SoundPlayer

        'next reward picture
        Reward_JPG_Number = Reward_JPG_Number + 1
        If Reward_JPG_Number > 5 Then
            Reward_JPG_Number = 1
        End If
        rew_num = LTrim(RTrim(Str(Reward_JPG_Number)))
        PicReward.BringToFront()
        If PicReward.Image IsNot Nothing Then PicReward.Image.Dispose()
        PicReward.Image = Image.FromFile(appPath & "reward_thumbs_up_" & rew_num & ".jpg")
        ' Mono sizes an AutoSize box only while it is visible; the centring below reads the size.
        PicReward.Size = PicReward.Image.Size
        ' The picture is centred on the frame's size: a 600-wide frame and a 200-wide picture give
        ' Left 200.
        PicReward.Left = (FrameActivity.Width - PicReward.Width) / 2
        PicReward.Top = (FrameActivity.Height - PicReward.Height) / 2
        PicReward.Visible = True
        Application.DoEvents()

        player.SoundLocation = appPath & "reward_fanfare.wav"
        player.Load()
        player.PlaySync()

        'next reward voice
        Reward_WAVE_Number = Reward_WAVE_Number + 1
        If Reward_WAVE_Number > 8 Then
            Reward_WAVE_Number = 1
        End If
        rew_num = LTrim(RTrim(Str(Reward_WAVE_Number)))
        player.SoundLocation = appPath & "aobj_say_reward_" & rew_num & ".wav"
        player.Load()
        player.PlaySync()
        PicReward.Visible = False
    End Sub
End Class
