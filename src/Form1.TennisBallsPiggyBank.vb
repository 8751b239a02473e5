' Runs two step-and-select activities on the form: one puts three tennis balls into a can, the
' other puts four coins into a piggy bank. Each sub lays out the item pictures and a target
' picture, works out a row of stop positions for the hand, then loops on wait_for_step. A step
' without Enter slides the hand, and any item it holds, to the next stop and wraps back to the
' first; Enter acts at the current stop. prevBusy holds the index of the item in the hand (0 when
' empty) and pb(n).hasPeg holds the item resting at stop n, and every action reads and updates
' both. The shared activity stats are reset at the start and written by write_stats on Escape or
' on completion, and only completion goes on to Reward_Screen.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Stops 1 to 3 are the three ball slots and stop 4 is the can. The activity ends when
    ''' ballsInCan reaches 3 and the player is then sent to Reward_Screen; Escape leaves early.
    ''' </summary>
    Sub tennis_balls_3()
        Dim done As Boolean
        Dim myhand As hand
        Dim busy(6) As Integer, gripSize(6) As Integer, prevBusy As Integer
        Dim stopCoord(0 To 5) As scanStops
        Dim ballsInCan As Integer

        Dim lower As Integer, scanLength As Integer 'Hand
        Dim oDest() As graphic, oBasket() As graphic, iPeg() As pegInfo ' graphic info
        Dim BackgObj As System.Windows.Forms.PictureBox
        Dim pb() As pegboardInfo, Success As Integer, Failure As Integer ' user stats
        Dim tfile(6) As String, basketFile(6) As String

        Dim account As String, attach_coin As Integer ' piggy and coins

        Dim holdTimeCommand As String, pegboardScanAllowed As Boolean ' items per pegboard
        Dim holdTimeStop As Integer, scan As Integer, ScanNumber As Integer 'integers
        Dim flip_flop As Boolean, killCycles As Integer, soundActive As Boolean
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim player As New System.Media.SoundPlayer


        ' Only the can branch increases this counter, so a ball that has been picked up and then
        ' set back in a slot does not count.
        ballsInCan = 0 ' count the balls in the can
        clearPicBoxes() ' initialize screen stuff
        up_pressed = True
        pressed_esc = False
        FrameActivity.Visible = False 'Hide the main screen when starting new activity
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2 'Position the form to be in the center
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        LabelActivity.Text = "Put the tennis balls into the can"
        flip_flop = False
        soundActive = False
        pegboardScanAllowed = False
        done = False
        killCycles = 500
        ' Stop 5 and grip size 5 are set up here even though this activity uses stops 1 to 4 only.
        ' Index 0 of each array is never used.
        For scan = 1 To 5 'Initialize our scan stops and scan numbers
            stopCoord(scan).x = 0
            stopCoord(scan).y = 0
            gripSize(scan) = 10
        Next
        Me.Show()
        Application.DoEvents()

        ' ReDim gives indices 0 to 5 or 0 to 6. Item numbers 1 to 3 are used both as oDest indices
        ' and as the hasPeg values, so a slot holding item 2 stores 2.
        ReDim oDest(5), oBasket(6), iPeg(6), pb(6)

        ' Each slot starts holding the item with its own number, which makes pb(n).hasPeg equal to
        ' n before the first move.
        tfile(1) = "tennis_ball_a.jpg" 'desired
        oDest(1).color = "ball"
        pb(1).hasPeg = 1
        tfile(2) = "tennis_ball_b.jpg" 'desired
        oDest(2).color = "ball"
        pb(2).hasPeg = 2
        tfile(3) = "tennis_ball_c.jpg" 'desired
        oDest(3).color = "ball"
        pb(3).hasPeg = 3

        basketFile(1) = "tennis_can.jpg"

        pb(5).requiredColor = "ball"
        Randomize()
        set_file(appPath & tfile(1), 1, oDest(1), 0, 0)
        set_file(appPath & tfile(2), 2, oDest(2), 0, 0)
        set_file(appPath & tfile(3), 3, oDest(3), 0, 0)
        set_file(appPath & basketFile(1), 4, oBasket(1), 5, 60)
        set_location(100, 430, oDest(1).pb)
        set_location(275, 430, oDest(2).pb)
        set_location(450, 430, oDest(3).pb)
        set_location(750, 370, oBasket(1).pb)
        Hand_Filename = "hand_medium"
        Timer_Hand.Interval = 25
        ' Sets the height the hand scans at, 200 pixels above the point where an item would sit on
        ' the can's top. For example, with the can at Top 370 and a ball 60 pixels tall, lower is
        ' 370 - 60 - 200 = 110.
        lower = (oBasket(1).pb.Top - oDest(1).pb.Height - 200)

        'This coordinate is the hand and set up the hand coordinates
        myhand = New hand(3, lower, "open", "hand_medium", 65, 160)


        ' Each stop's x lines the hand's offset point up with the item's offset point. Every
        ' stop's y uses the hand's X offset plus 50, so all item stops share one height.
        For scan = 1 To 3
            stopCoord(scan).x = oDest(scan).pb.Left + oDest(scan).XoffSet - myhand.getXOffSet
            stopCoord(scan).y = lower - myhand.getXOffSet + 50
        Next
        ' The can is oBasket(1), so stop 4 maps to basket index 4 - 3. The same mapping appears in
        ' the can branch below.
        For scan = 4 To 4
            stopCoord(scan).x = oBasket(scan - 3).pb.Left + oBasket(scan - 3).XoffSet - myhand.getXOffSet
            stopCoord(scan).y = lower - myhand.getXOffSet + 50
        Next
        For scan = 1 To 3
            showGraphic(oDest(scan))
        Next
        For scan = 1 To 1
            showGraphic(oBasket(scan))
        Next

        ' The coin holder's top edge sits exactly at the bottom of the item row. The drop-back
        ' loop lowers a held ball until its bottom reaches this edge, which returns it to its
        ' starting height.
        picBack1.Left = 30
        picBack1.Top = oDest(1).pb.Top + oDest(1).pb.Height
        picBack1.Image = Image.FromFile(appPath & "coin_holder.jpg")
        picBack1.Visible = True


        ' The status starts as unfinished, so an Escape exit records that text. It is changed only
        ' after the completion check passes.
        activityName = currentActivity
        activityStartTime = Now()
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"

        Application.DoEvents()

        ' PlaySync blocks until the announcement has finished, so the hand does not start moving
        ' while it plays.
        player.SoundLocation = appPath & "announce_tennis.wav"
        player.Load()
        player.PlaySync()

        ' The inner loop is left only when the activity is complete, and the Exit While that
        ' follows it ends this outer loop as well. The body therefore runs only once.
        While True


            ' Moves the hand from its starting position to the first ball stop before any input is
            ' read.
            myhand.move_right_until(stopCoord(1).x, setKillCycles)


            ScanNumber = 1

            player.SoundLocation = appPath & "aobj_scan_noise.wav"
            player.Load()

            player.Play()


            While True
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                ' Escape writes the stats with the end time set but without changing
                ' activityStatus, and it skips Reward_Screen.
                If pressed_esc = True Then
                    activityEndTime = Now()
                    write_stats()
                    Exit Sub

                End If
                ' Enter only counts the press and plays a sound here; the action itself happens in
                ' the stop checks below. Any other step goes to the Else branch, which moves the
                ' hand and uses Continue While to skip those checks.
                If pressed_enter Then
                    activityNumPresses = activityNumPresses + 1 'Keep track of how many presses
                    player.SoundLocation = appPath & "aobj_enter_pressed.wav"
                    player.Load()
                    player.Play()
                Else

                    ' Going past the last stop wraps to stop 1. For example, a step at stop 4
                    ' gives 5, which resets to 1; the hand then slides left to stopCoord(1).x - 4,
                    ' and the rightward loop below brings it back those 4 pixels one step at a
                    ' time.
                    ScanNumber = ScanNumber + 1
                    If ScanNumber > 4 Then 'System goes back to the beginning of the coordinate list
                        ScanNumber = 1

                        player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                        player.Load()
                        player.PlayLooping()

                        ' When the hand is empty it returns with a smaller delay value than normal
                        ' moves use. When it holds an item, it and the item move together one
                        ' pixel at a time so they stay aligned.
                        If prevBusy = 0 Then
                            'A faster way to get the hand back to the starting point
                            myhand.move_left_until(stopCoord(ScanNumber).x - 4, setKillCycles / 8)
                        Else
                            While picHand.Left > stopCoord(ScanNumber).x - 4
                                myhand.move_left_amount(1, setKillCycles / 16)
                                move_amount(oDest(prevBusy), "left", 1)
                            End While
                        End If
                        ' Stops the looping sound that plays during the return trip.
                        player.Stop()


                    End If

                    player.SoundLocation = appPath & "aobj_hand_next.wav"
                    player.Load()
                    player.Play()
                    ' Moves the hand right one pixel per step until it reaches the stop's x. A
                    ' held item moves in step with it, so its position relative to the hand stays
                    ' the same.
                    While picHand.Left < stopCoord(ScanNumber).x

                        If prevBusy > 0 Then
                            myhand.move_right_amount(1, setKillCycles)
                            move_amount(oDest(prevBusy), "right", 1)
                        Else
                            myhand.move_right_amount(1, setKillCycles)
                        End If
                    End While

                    player.SoundLocation = appPath & "aobj_scan_noise.wav"
                    player.Load()
                    player.Play()
                    Continue While
                End If

                ' There are four cases at a slot: pick up a ball, collide with a ball while
                ' already holding one, reach into an empty slot with nothing held, or put the held
                ' ball back.
                If (ScanNumber >= 1 And ScanNumber <= 3) Then 'Main pegboard

                    If (pb(ScanNumber).hasPeg > 0) Then 'Peg is in the hole
                        If prevBusy = 0 Then 'Hand isn't busy has peg


                            ' Stores which ball is in the hand. The hand then drops until its
                            ' offset point meets the ball's offset point, closes by that ball's
                            ' grip size and lifts the ball back to scan height.
                            prevBusy = pb(ScanNumber).hasPeg 'Remember which peg is busy
                            myhand.move_down_until(oDest(prevBusy).pb.Top + oDest(prevBusy).YoffSet - myhand.getYOffSet, setKillCycles) 'Grab coordinate to pick up peg
                            form_hand_close(gripSize(prevBusy))
                            player.SoundLocation = appPath & "aobj_grab_peg.wav"
                            player.Load()
                            player.Play()
                            ' The slot is marked empty inside the lift loop, so it is cleared only
                            ' if the hand has to rise at least one pixel.
                            While picHand.Top > stopCoord(ScanNumber).y 'Go back to scan up the pegboard holes
                                myhand.move_up_amount(1, setKillCycles)
                                move_amount(oDest(prevBusy), "up", 1)
                                pb(ScanNumber).hasPeg = 0

                            End While
                        Else


                            'GO BACK UP
                            BADSTAT()
                            ' Counts how many pixels the held ball goes down before its bottom
                            ' edge touches the top of the ball in the slot. The loop at the end
                            ' lifts it by the same count, which puts it back at scan height.
                            holdTimeStop = 0
                            While (oDest(prevBusy).pb.Top + oDest(prevBusy).pb.Height) < oDest(pb(ScanNumber).hasPeg).pb.Top
                                myhand.move_down_amount(1, setKillCycles)
                                move_amount(oDest(prevBusy), "down", 1)
                                holdTimeStop = holdTimeStop + 1

                            End While
                            player.SoundLocation = appPath & "aobj_boing.wav"
                            player.Load()
                            player.PlaySync()
                            player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                            player.Load()
                            player.PlaySync()

                            For scan = 1 To holdTimeStop
                                myhand.move_up_amount(1, setKillCycles)
                                move_amount(oDest(prevBusy), "up", 1)

                            Next

                        End If
                    Else 'If the hole is empty
                        ' The hand is empty and the slot is empty, so the hand reaches down to a
                        ' fixed height, closes and opens on nothing, and goes back up to the
                        ' stop's height.
                        If prevBusy = 0 Then
                            BADSTAT()

                            'GO DOWN
                            myhand.move_down_until((picBack1.Top - oDest(1).pb.Height - 200), setKillCycles)
                            form_hand_close(10)
                            player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                            player.Load()
                            player.PlaySync()
                            form_hand_open(10)

                            ' GO BACK UP
                            myhand.move_up_until(stopCoord(ScanNumber).y, setKillCycles)
                        Else
                            'drop pegs here
                            While (oDest(prevBusy).pb.Top + oDest(prevBusy).pb.Height) < picBack1.Top
                                myhand.move_down_amount(1, setKillCycles)
                                move_amount(oDest(prevBusy), "down", 1)

                            End While


                            ' A ball put back in a slot does not count toward ballsInCan, so it has to
                            ' be picked up again.
                            pb(ScanNumber).hasPeg = prevBusy

                            ' prevBusy is cleared before the hand opens, so the grip size is read
                            ' through the slot's hasPeg, which now holds the same ball number.
                            prevBusy = 0
                            player.SoundLocation = appPath & "aobj_peg_down_light.wav"
                            player.Load()
                            player.PlaySync()
                            form_hand_open(gripSize(pb(ScanNumber).hasPeg))


                            While picHand.Top > stopCoord(ScanNumber).y
                                myhand.move_up_amount(1, setKillCycles)


                            End While

                        End If

                    End If
                End If

                ' At the can, a held ball is lowered until its bottom is level with the can's top.
                ' The hand opens there, and the ball keeps sliding down on its own until it
                ' disappears.
                If (ScanNumber >= 4 And ScanNumber <= 4) Then 'Basket
                    If prevBusy > 0 Then
                        ' The loop stops when the ball's top is one ball height above the can's
                        ' top, which means its bottom edge is resting on the can's rim.
                        Do While oDest(prevBusy).pb.Top < oBasket(ScanNumber - 3).pb.Top - oDest(prevBusy).pb.Height
                            myhand.move_down_amount(1, setKillCycles)
                            move_amount(oDest(prevBusy), "down", 1)

                        Loop

                        form_hand_open(gripSize(prevBusy))
                        ' The ball is brought to the front first and the can after it, so the can
                        ' ends up on top and the ball slides behind it.
                        oDest(prevBusy).pb.BringToFront()
                        oBasket(ScanNumber - 3).pb.BringToFront()


                        ' Continue dropping peg down so we can see it disappear into barrel 
                        While oDest(prevBusy).pb.Top < oBasket(ScanNumber - 3).pb.Top
                            ' From here the ball moves without the hand. kill_time sets the pace,
                            ' and the ball is hidden once its top reaches the can's top.
                            move_amount(oDest(prevBusy), "down", 1)
                            kill_time(setKillCycles)
                        End While
                        oDest(prevBusy).pb.Visible = False

                        player.SoundLocation = appPath & "aobj_ball_bounce.wav"
                        player.Load()
                        player.PlaySync()


                        ' Records the last ball dropped into the can. Completion here depends only
                        ' on ballsInCan.
                        pb(ScanNumber).hasPeg = prevBusy

                        prevBusy = 0

                        ' This is the only place ballsInCan grows. Each ball counts once, because it is
                        ' hidden and prevBusy is cleared.
                        ballsInCan = ballsInCan + 1

                        ' return to top of scan
                        While picHand.Top > stopCoord(ScanNumber).y
                            myhand.move_up_amount(1, setKillCycles)
                        End While

                    Else

                        BADSTAT()

                        ' With nothing held, the hand itself goes down until its bottom edge
                        ' touches the can's top, then it mimes a grab.
                        Do While picHand.Top + myhand.getheight < oBasket(1).pb.Top

                            myhand.move_down_amount(1, setKillCycles)
                        Loop

                        form_hand_close(10)
                        player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        player.Load()
                        player.PlaySync()
                        form_hand_open(10)

                        ' return to top of scan
                        While picHand.Top > stopCoord(ScanNumber).y
                            myhand.move_up_amount(1, setKillCycles)
                        End While

                    End If

                End If
                ' Completion is checked after every Enter action. ballsInCan must be exactly 3, so
                ' the loop ends on the Enter press that drops the third ball.
                done = True

                activityEndTime = Now()
                If ballsInCan <> 3 Then done = False

                If done = True Then Exit While

            End While

            Exit While

        End While

        ' Reached only when the activity is complete, so the finished status is written before the
        ' reward screen is shown.
        activityStatus = "Finished the activity"
        write_stats()
        Reward_Screen()


    End Sub
    ''' <summary>
    ''' Stops 1 to 4 are the four coin slots and stop 5 is the bank. The activity ends when every
    ''' slot is empty and the hand is empty.
    ''' </summary>
    Sub piggy_bank_5_coins()
        Dim done As Boolean

        Dim myhand As hand
        Dim busy(6) As Integer, gripSize(6) As Integer, prevBusy As Integer
        Dim stopCoord(0 To 5) As scanStops

        Dim lower As Integer, scanLength As Integer 'Hand
        Dim oDest() As graphic, oBasket() As graphic, iPeg() As pegInfo ' graphic info
        Dim BackgObj As System.Windows.Forms.PictureBox
        Dim pb() As pegboardInfo, Success As Integer, Failure As Integer ' user stats
        Dim tfile(6) As String, basketFile(6) As String
        Dim account As String, attach_coin As Integer ' piggy and coins

        Dim holdTimeCommand As String, pegboardScanAllowed As Boolean ' items per pegboard
        Dim holdTimeStop As Integer, scan As Integer, ScanNumber As Integer 'integers
        Dim flip_flop As Boolean, killCycles As Integer, soundActive As Boolean
        Dim player As New System.Media.SoundPlayer


        clearPicBoxes() ' initialize screen stuff
        up_pressed = True
        pressed_esc = False
        FrameActivity.Visible = False 'Hide the main screen when starting new activity
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2 'Position the form to be in the center
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        LabelActivity.Text = "Put the coins into the bank"
        flip_flop = False
        soundActive = False
        pegboardScanAllowed = False
        done = False
        killCycles = 500
        For scan = 1 To 5 'Initialize our scan stops and scan numbers
            stopCoord(scan).x = 0
            stopCoord(scan).y = 0
            gripSize(scan) = 10
        Next
        Me.Show()
        Application.DoEvents()

        ' Coin numbers 1 to 4 are used both as oDest indices and as the slot values in
        ' pb(n).hasPeg. The bank uses oBasket(1) and pb(5).
        ReDim oDest(5), oBasket(6), iPeg(6), pb(6)

        ' All four coins use the same image. Each one is still tracked by its own index.
        tfile(1) = "penny.jpg" 'desired
        oDest(1).color = "penny"
        pb(1).hasPeg = 1
        tfile(2) = "penny.jpg" 'desired
        oDest(2).color = "penny"
        pb(2).hasPeg = 2
        tfile(3) = "penny.jpg" 'desired
        oDest(3).color = "penny"
        pb(3).hasPeg = 3
        tfile(4) = "penny.jpg" 'desired
        oDest(4).color = "penny"
        pb(4).hasPeg = 4

        basketFile(1) = "piggy_bank_small.jpg"
        pb(5).requiredColor = "penny"
        Randomize()
        set_file(appPath & tfile(1), 1, oDest(1), 0, 0)
        set_file(appPath & tfile(2), 2, oDest(2), 0, 0)
        set_file(appPath & tfile(3), 3, oDest(3), 0, 0)
        set_file(appPath & tfile(4), 4, oDest(4), 0, 0)
        set_file(appPath & basketFile(1), 5, oBasket(1), 112, 60)
        set_location(91, 430, oDest(1).pb)
        set_location(226, 430, oDest(2).pb)
        set_location(357, 430, oDest(3).pb)
        set_location(486, 430, oDest(4).pb)
        set_location(650, 400, oBasket(1).pb)
        Hand_Filename = "hand"
        Timer_Hand.Interval = 25
        ' As in the tennis activity, the scan height is 200 pixels above the point where a coin
        ' would rest on the bank's top.
        lower = (oBasket(1).pb.Top - oDest(1).pb.Height - 200)


        'This coordinate is the hand and set up the hand coordinates
        myhand = New hand(3, lower, "open", "hand", 74, 175)


        ' The coin stops keep the +50 on y. The bank stop below leaves it out, so the hand waits
        ' 50 pixels higher over the bank than over the coins.
        For scan = 1 To 4
            stopCoord(scan).x = oDest(scan).pb.Left + oDest(scan).XoffSet - myhand.getXOffSet
            stopCoord(scan).y = lower - myhand.getXOffSet + 50
        Next
        ' Stop 5 maps to oBasket(5 - 4), which is oBasket(1). The bank branch uses the same
        ' mapping.
        For scan = 5 To 5
            stopCoord(scan).x = oBasket(scan - 4).pb.Left + oBasket(scan - 4).XoffSet - myhand.getXOffSet
            stopCoord(scan).y = lower - myhand.getXOffSet
        Next
        For scan = 1 To 4
            showGraphic(oDest(scan))
        Next
        For scan = 1 To 1
            showGraphic(oBasket(scan))
        Next

        picBack1.Left = 30
        picBack1.Top = oDest(1).pb.Top + oDest(1).pb.Height
        picBack1.Image = Image.FromFile(appPath & "coin_holder.jpg")
        picBack1.Visible = True



        activityName = currentActivity
        activityStartTime = Now()
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"

        Application.DoEvents()

        player.SoundLocation = appPath & "announce_coins_in_bank.wav"
        player.Load()
        player.PlaySync()


        ' Unlike the tennis activity, there is no outer loop. The single While below runs until
        ' completion or Escape.
        myhand.move_right_until(stopCoord(1).x, setKillCycles)


        ScanNumber = 1
        player.SoundLocation = appPath & "aobj_scan_noise.wav"
        player.Load()

        player.Play()


        While True
            Application.DoEvents()
            wait_for_step()
            Application.DoEvents()
            ' On Escape the status stays unfinished and Reward_Screen is skipped.
            If pressed_esc = True Then
                activityEndTime = Now()
                write_stats()
                Exit Sub

            End If
            ' Enter falls through to the stop checks below. Any other step moves the hand and then
            ' skips those checks.
            If pressed_enter Then
                activityNumPresses = activityNumPresses + 1 'Keep track of how many presses
                player.SoundLocation = appPath & "aobj_enter_pressed.wav"
                player.Load()
                player.Play()
            Else

                ScanNumber = ScanNumber + 1
                ' There are five stops here, so a step past the bank wraps to the first coin. The
                ' return trip stops 4 pixels short so that the rightward loop finishes the move.
                If ScanNumber > 5 Then 'System goes back to the beginning of the coordinate list
                    ScanNumber = 1

                    player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                    player.Load()
                    player.PlayLooping()

                    If prevBusy = 0 Then
                        'A faster way to get the hand back to the starting point
                        myhand.move_left_until(stopCoord(ScanNumber).x - 4, setKillCycles / 8)
                    Else
                        While picHand.Left > stopCoord(ScanNumber).x - 4
                            myhand.move_left_amount(1, setKillCycles / 16)
                            move_amount(oDest(prevBusy), "left", 1)
                        End While
                    End If
                    player.Stop()


                End If

                player.SoundLocation = appPath & "aobj_hand_next.wav"
                player.Load()
                player.Play()
                While picHand.Left < stopCoord(ScanNumber).x

                    If prevBusy > 0 Then
                        myhand.move_right_amount(1, setKillCycles)
                        move_amount(oDest(prevBusy), "right", 1)
                    Else
                        myhand.move_right_amount(1, setKillCycles)
                    End If
                End While

                player.SoundLocation = appPath & "aobj_scan_noise.wav"
                player.Load()
                player.Play()
                Continue While

            End If

            ' The slot cases are the same as in the tennis activity: pick up, collide with a coin
            ' in the slot, miss on an empty slot, or put the held coin back.
            If (ScanNumber >= 1 And ScanNumber <= 4) Then 'Main pegboard

                If (pb(ScanNumber).hasPeg > 0) Then
                    If prevBusy = 0 Then
                        ' The slot is marked empty inside the lift loop below, so it is cleared
                        ' only if the hand rises at least one pixel.
                        prevBusy = pb(ScanNumber).hasPeg
                        myhand.move_down_until(oDest(prevBusy).pb.Top + oDest(prevBusy).YoffSet - myhand.getYOffSet, setKillCycles)
                        form_hand_close(gripSize(prevBusy))
                        player.SoundLocation = appPath & "aobj_grab_peg.wav"
                        player.Load()
                        player.Play()
                        While picHand.Top > stopCoord(ScanNumber).y
                            myhand.move_up_amount(1, setKillCycles)
                            move_amount(oDest(prevBusy), "up", 1)
                            pb(ScanNumber).hasPeg = 0

                        End While
                    Else

                        'GO BACK UP

                        BADSTAT()
                        holdTimeStop = 0
                        ' Lowers the held coin until it touches the coin in the slot, counts the
                        ' pixels and lifts it back by the same count.
                        While (oDest(prevBusy).pb.Top + oDest(prevBusy).pb.Height) < oDest(pb(ScanNumber).hasPeg).pb.Top
                            myhand.move_down_amount(1, setKillCycles)
                            move_amount(oDest(prevBusy), "down", 1)
                            holdTimeStop = holdTimeStop + 1

                        End While
                        player.SoundLocation = appPath & "aobj_coin_collide.wav"
                        player.Load()
                        player.PlaySync()
                        player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                        player.Load()
                        player.PlaySync()

                        For scan = 1 To holdTimeStop
                            myhand.move_up_amount(1, setKillCycles)
                            move_amount(oDest(prevBusy), "up", 1)

                        Next

                    End If
                Else 'If the hole is empty
                    If prevBusy = 0 Then
                        BADSTAT()

                        'GO DOWN
                        myhand.move_down_until((picBack1.Top - oDest(1).pb.Height - 200), setKillCycles)
                        ' Closes and opens the hand on nothing at the fixed reach height, then
                        ' goes back up to the stop's height.
                        form_hand_close(10)
                        player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        player.Load()
                        player.PlaySync()
                        form_hand_open(10)

                        ' GO BACK UP
                        myhand.move_up_until(stopCoord(ScanNumber).y, setKillCycles)
                    Else


                        'drop pegs here
                        While (oDest(prevBusy).pb.Top + oDest(prevBusy).pb.Height) < picBack1.Top
                            myhand.move_down_amount(1, setKillCycles)
                            move_amount(oDest(prevBusy), "down", 1)

                        End While


                        ' A coin put back in a slot makes that slot non-empty again, which keeps
                        ' the completion check false until the coin is picked up again.
                        pb(ScanNumber).hasPeg = prevBusy

                        prevBusy = 0
                        player.SoundLocation = appPath & "aobj_garbage_collide.wav"
                        player.Load()
                        player.PlaySync()
                        ' prevBusy has already been cleared, so the grip size is read through the
                        ' slot, which now holds the same coin number.
                        form_hand_open(gripSize(pb(ScanNumber).hasPeg))


                        While picHand.Top > stopCoord(ScanNumber).y
                            myhand.move_up_amount(1, setKillCycles)


                        End While

                    End If

                End If
            End If
            If (ScanNumber >= 5 And ScanNumber <= 5) Then 'Basket
                If prevBusy > 0 Then
                    ' Lowers the coin until its bottom edge is on the bank's top. The hand opens
                    ' there and the coin slides on by itself.
                    Do While oDest(prevBusy).pb.Top < oBasket(ScanNumber - 4).pb.Top - oDest(prevBusy).pb.Height
                        myhand.move_down_amount(1, setKillCycles)
                        move_amount(oDest(prevBusy), "down", 1)

                    Loop

                    ' The coin comes to the front and then the bank, so the bank is drawn over the
                    ' coin as it drops in.
                    form_hand_open(gripSize(prevBusy))
                    oDest(prevBusy).pb.BringToFront()
                    oBasket(ScanNumber - 4).pb.BringToFront()

                    While oDest(prevBusy).pb.Top < oBasket(ScanNumber - 4).pb.Top
                        move_amount(oDest(prevBusy), "down", 1)
                        kill_time(setKillCycles)
                    End While
                    oDest(prevBusy).pb.Visible = False
                    player.SoundLocation = appPath & "aobj_coin_drop.wav"
                    player.Load()
                    player.PlaySync()
                    player.SoundLocation = appPath & "aobj_say_very_good.wav"
                    player.Load()
                    player.PlaySync()
                    ' This stores the coin at pb(5), which the completion loop below does not
                    ' check.
                    pb(ScanNumber).hasPeg = prevBusy

                    prevBusy = 0

                    While picHand.Top > stopCoord(ScanNumber).y
                        myhand.move_up_amount(1, setKillCycles)
                    End While

                Else

                    BADSTAT()

                    ' With an empty hand, the hand goes down until its bottom touches the bank's
                    ' top, then it mimes a grab and goes back up.
                    Do While picHand.Top + myhand.getheight < oBasket(1).pb.Top

                        myhand.move_down_amount(1, setKillCycles)
                    Loop


                    form_hand_close(10)
                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                    player.Load()
                    player.PlaySync()
                    form_hand_open(10)

                    ' return to top of scan
                    While picHand.Top > stopCoord(ScanNumber).y
                        myhand.move_up_amount(1, setKillCycles)

                    End While


                End If
            End If
            done = True
            activityEndTime = Now()
            ' done stays true only if slots 1 to 4 all have hasPeg = 0 and nothing is held. A coin
            ' lying back in a slot or still in the hand keeps the loop running.
            For scan = 1 To 4
                If pb(scan).hasPeg <> 0 Or prevBusy <> 0 Then done = False
            Next
            If done = True Then Exit While
        End While

        ' Reached only after the completion check passes, so the finished status comes before the
        ' reward screen.
        activityStatus = "Finished the activity"
        write_stats()
        Reward_Screen()
    End Sub
End Class
