' Runs two switch-scanning peg activities, one with a single wooden peg and one with two, in which
' the player moves an on-screen hand with step and Enter input to carry pegs from a table into
' pegboard slots. Each routine builds its scene from image files and computes one horizontal scan
' stop per table spot and per slot. It then loops: each step moves the hand to the next stop, and
' Enter acts on the stop under the hand. A pegboard array records which peg sits at each stop and
' the color each slot requires, while graspW holds the number of the peg in hand, with 0 meaning
' the hand is empty. Sounds give feedback and BADSTAT is called when a press finds nothing to act
' on; both routines end through write_stats, either on Esc or, once every slot is filled, followed
' by Reward_Screen.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "1 Wood Peg"
    ''' <summary>
    ''' Single-peg variant: stop 1 is the table spot holding the peg and stop 2 is the one slot, so
    ''' pegboard(1) is a table entry and pegboard(2) a slot entry.
    ''' </summary>
    Sub pegboard_1_wood()


        ' Index of the scan stop under the hand, running 1 to 2 and wrapping back to 1.
        Dim activeObj     As Integer
        Dim done          As Boolean
        ' Number of the peg carried by the hand, or 0 when the hand is empty; every move loop
        ' tests it to decide whether the peg travels with the hand.
        Dim graspW        As Integer
        Dim i             As Integer
        Dim index         As Integer
        ' Stops are used from index 1, so element 0 stays unused.
        Dim scanLocations(2)       As scanStops
        Dim sc(1)         As Integer

        Dim y_sc          As Integer
        ' One entry per stop: hasPeg names the peg sitting there (0 for none), and requiredColor
        ' applies to slot entries.
        Dim pegboard()    As pegboardInfo
        Dim peg()         As pegInfo
        Dim pegboardGraphic()    As graphic
        Dim pegs()        As graphic
        Dim pegboard_name()    As String
        Dim peg_name()    As String
        ReDim peg_name(1)
        ReDim pegboard_name(1)
        ' Per-peg value passed to form_hand_close and form_hand_open; every entry is set to 10
        ' below.
        Dim grasp_array(2)    As Integer


        clearPicBoxes()

        Keystrokes.up_pressed = True
        ' Clears the escape flag before the activity starts.
        Keystrokes.pressed_esc = False

        FrameActivity.Visible = False
        ' Centers the activity frame on the form; for example, a form 800 wide and a frame 400
        ' wide give Left = 200.
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True
        Dim player As New System.Media.SoundPlayer
        LabelActivity.Text = "Put the peg into the slot"

        Dim shuffle_pegs As Boolean
        shuffle_pegs = False

        Dim shuffle_pegboards As Boolean
        shuffle_pegboards = False
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'do scene setup
        Dim matchCheck As Boolean
        matchCheck = False
        done = False
        Dim killTime As Integer
        killTime = 500

        'Center the indicator and the hand with the scanning location
        For a = 1 To 2
            ' Zeroes both stops and sets the grip value for each before the graphics are placed.
            scanLocations(a).x = 0
            scanLocations(a).y = 0
            grasp_array(a) = 10
        Next a

        Me.Show()
        Application.DoEvents()
        ' Only index 1 of pegs and pegboardGraphic, and indices 1 and 2 of pegboard, are filled in
        ' this routine.
        ReDim pegs(3)
        ReDim pegboardGraphic(3)
        ReDim peg(3)
        ReDim pegboard(6)


        'need to use lowercase due to file name restictions of windows 95
        peg_name(1) = "peg_wood.jpg"
        pegs(1).color = "wood"
        ' Peg 1 starts on table spot 1, and slot 2 accepts only a wood peg.
        pegboard(1).hasPeg = 1
        pegboard_name(1) = "pegboard_wood_2.jpg"
        pegboard(2).requiredColor = "wood"



        Randomize()
        shuffle_pegs = True
        If shuffle_pegs = True Then
            For i = 1 To 1
                ' Rnd returns a value in [0, 1), so 1 * Rnd() + 1 lies in [1, 2) and Int gives 1
                ' each time; the swap therefore pairs peg 1 with itself and leaves the scene as
                ' set.
                index = CInt(Int((1 * Rnd()) + 1))
                ' Name and color are swapped together so each peg's image stays paired with the
                ' color used in the slot check.
                Call switchStrings(peg_name(i), peg_name(index))
                Call switchStrings(pegs(i).color, pegs(index).color)


            Next i
        End If

        shuffle_pegboards = True
        If shuffle_pegboards = True Then
            For i = 1 To 1
                index = CInt(Int((1 * Rnd()) + 1))
                Call switchStrings(pegboard_name(i), pegboard_name(index))
                ' Slot entries sit one past the table entries, hence the i + 1 and index + 1
                ' offsets that keep a slot's image and required color together.
                Call switchStrings(pegboard(i + 1).requiredColor, pegboard(index + 1).requiredColor)

            Next i
        End If

        set_file(appPath & peg_name(1), 1, pegs(1), 0, 0)
        set_file(appPath & pegboard_name(1), 3, pegboardGraphic(1), 90, 60)
        set_location(200, 430, pegs(1).pb)

        set_location(600, 500, pegboardGraphic(1).pb)

        ' Scan height for the hand is 230 pixels above where a peg resting on the pegboard's top
        ' would start; for example, a pegboard top of 500 and a 100-pixel peg give y_sc = 170.
        y_sc = pegboardGraphic(1).pb.Top - pegs(1).pb.Height - 230

        Hand_Filename = "hand"
        Timer_Hand.Interval = 25
        'instanciate a hand
        Dim hand As New hand(3, y_sc, "open", "hand", 75, 180)

        'set the scan positions based on the location of the graphics
        For a = 1 To 1
            ' Aligns the hand's offset point with the peg's offset point: scan x = peg Left + peg
            ' XoffSet - hand X offset.
            scanLocations(a).x = pegs(a).pb.Left + pegs(a).XoffSet - hand.getXOffSet()
            ' Scan height subtracts the hand's X offset from y_sc; every lift loop returns the
            ' hand to this height.
            scanLocations(a).y = y_sc - hand.getXOffSet()
        Next a

        For i = 2 To 2
            ' Stop 2 maps to pegboardGraphic(1), so the stop index minus 1 picks the graphic.
            scanLocations(i).x = pegboardGraphic(i - 1).pb.Left + pegboardGraphic(i - 1).XoffSet - hand.getXOffSet()
            scanLocations(i).y = y_sc - hand.getXOffSet()
        Next i

        'put scene into correct order
        For i = 1 To 1
            showGraphic(pegs(i))
            showGraphic(pegboardGraphic(i))
            ' Pegs are brought to the front after the pegboard so they draw over it.
            pegboardGraphic(i).pb.BringToFront()
            pegs(i).pb.BringToFront()
        Next
        picBack1.Left = 30
        ' The table image starts at the bottom edge of peg 1, so its Top later serves as the
        ' surface a returned peg is set down on.
        picBack1.Top = pegs(1).pb.Top + pegs(1).pb.Height
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "table_for_pegs.jpg")
        picBack1.Visible = True

        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        ' This default status stays in place if the player leaves with Esc; only reaching the
        ' finish replaces it.
        activityStatus = "Did not finish the activity"
        Application.DoEvents()
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        player.SoundLocation = appPath & "announce_1_wood_peg_in_slot.wav"
        player.Load()
        ' PlaySync blocks until the announcement ends, so the hand starts moving only afterwards.
        player.PlaySync()
        ' The hand travels from its starting spot to stop 1 before any input is read.
        hand.move_right_until(scanLocations(1).x, setKillCycles)


        activeObj = 1
        player.SoundLocation = appPath & "aobj_scan_noise.wav"
        player.Load()
        ' Play is asynchronous, so the scan noise overlaps the wait for the next step.
        player.Play()

        Do
            Application.DoEvents()
            ' Waits for the next input step; the DoEvents calls on either side let the form
            ' process input and repaint while this loop runs.
            wait_for_step()
            Application.DoEvents()
            ' Esc writes the stats with the default unfinished status and leaves at once, wherever
            ' the hand is.
            If pressed_esc = True Then
                activityEndTime = Now
                write_stats()
                Exit Sub
            End If
            ' Enter counts a press and jumps to the action for the stop under the hand; any other
            ' step moves on to the next stop.
            If pressed_enter = True Then

                activityNumPresses = activityNumPresses + 1
                player.SoundLocation = appPath & "aobj_enter_pressed.wav"
                player.Load()
                player.Play()
                GoTo 1001
            End If
            ' Past the last stop the scan wraps to stop 1; a looping sound plays during the long
            ' trip left and is stopped when the trip ends.
            activeObj = activeObj + 1
            If activeObj > 2 Then

                activeObj = 1
                player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                player.Load()
                player.PlayLooping()

                ' With an empty hand, move_left_until makes the trip in one call with a smaller
                ' cycle count; with a peg held, hand and peg move together one pixel at a time.
                If graspW = 0 Then
                    ' The hand stops 1 pixel left of the stop, so the rightward loop below brings
                    ' it back onto the stop.
                    hand.move_left_until(scanLocations(activeObj).x - 1, setKillCycles / 8)
                Else
                    While picHand.Left > scanLocations(activeObj).x - 1
                        hand.move_left_amount(1, setKillCycles / 16)
                        move_amount(pegs(graspW), "left", 1)
                    End While
                End If
                player.Stop()

            End If

            player.SoundLocation = appPath & "aobj_hand_next.wav"
            player.Load()
            player.Play()

            ' Moves right pixel by pixel to the next stop, carrying the held peg when graspW is
            ' nonzero.
            While picHand.Left < scanLocations(activeObj).x

                If graspW > 0 Then
                    hand.move_right_amount(1, setKillCycles)
                    move_amount(pegs(graspW), "right", 1)
                Else
                    hand.move_right_amount(1, setKillCycles)
                End If
            End While


            player.SoundLocation = appPath & "aobj_scan_noise.wav"
            player.Load()
            player.Play()
            ' Ends a non-Enter step here, skipping the action code below.
            Continue Do


1001:
            ' Stop 1 is the table spot.
            If activeObj >= 1 And activeObj <= 1 Then

                ' A peg on this spot while another is held leads to the collision code at 5005;
                ' with an empty hand the peg is picked up.
                If pegboard(activeObj).hasPeg > 0 Then

                    If graspW <> 0 Then

                        GoTo 5005
                    End If
                    ' Pick-up: the hand lowers until its offset point meets the peg's offset
                    ' point, closes, and lifts the peg back to scan height.
                    graspW = pegboard(activeObj).hasPeg

                    hand.move_down_until(pegs(graspW).pb.Top + pegs(graspW).YoffSet - hand.getYOffSet, setKillCycles)
                    form_hand_close(grasp_array(graspW))

                    player.SoundLocation = appPath & "aobj_grab_peg.wav"
                    player.Load()
                    player.Play()
                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)
                        move_amount(pegs(graspW), "up", 1)
                        pegboard(activeObj).hasPeg = 0
                    End While
                    ' Skips the collision code; the slot block then finds activeObj outside its
                    ' range, and control reaches the done check.
                    GoTo 5010


5005:               While pegs(graspW).pb.Top + pegs(graspW).pb.Height < pegs(pegboard(activeObj).hasPeg).pb.Top
                        ' Collision: the held peg descends until its bottom touches the top of the
                        ' peg already there, the collision and warning sounds play, and the hand
                        ' lifts back still holding its peg.
                        hand.move_down_amount(1, setKillCycles)
                        move_amount(pegs(graspW), "down", 1)
                    End While

                    player.SoundLocation = appPath & "aobj_peg_collide.wav"
                    player.Load()
                    player.PlaySync()
                    player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                    player.Load()
                    player.PlaySync()
                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)
                        move_amount(pegs(graspW), "up", 1)
                    End While
                Else

                    ' An empty spot takes back the held peg; with nothing held, the press counts
                    ' as wrong.
                    If graspW <> 0 Then

                        GoTo 5011
                    End If
                    Call BADSTAT()

                    ' The empty hand dips to 200 pixels above where a peg would stand on the
                    ' table, closes on nothing, and reopens after the spoken prompt.
                    hand.move_down_until(picBack1.Top - pegs(1).pb.Height - 200, setKillCycles)
                    form_hand_close(10)
                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                    player.Load()
                    player.PlaySync()
                    form_hand_open(10)
                    hand.move_up_until(scanLocations(activeObj).y, setKillCycles)
                    GoTo 5010

5011:               While pegs(graspW).pb.Top + pegs(graspW).pb.Height < picBack1.Top
                        ' Lowers the held peg until its bottom meets the table surface taken from
                        ' picBack1.
                        hand.move_down_amount(1, setKillCycles)
                        move_amount(pegs(graspW), "down", 1)
                    End While

                    ' hasPeg is set first because graspW is reset on the next line and the release
                    ' reads the peg number back through this spot.
                    pegboard(activeObj).hasPeg = graspW
                    graspW = 0
                    player.SoundLocation = appPath & "aobj_peg_down_light.wav"
                    player.Load()
                    player.PlaySync()
                    form_hand_open(grasp_array(pegboard(activeObj).hasPeg))

                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)
                    End While

                End If
            End If
5010:       'pressing something on the right
            ' Stop 2 is the slot; its graphic is pegboardGraphic(activeObj - 1).
            If activeObj >= 2 And activeObj <= 2 Then

                If graspW > 0 Then

                    'If there is a peg in the pegboard already, down and then back up with the peg
                    If pegboard(activeObj).hasPeg > 0 Then


                        ' Slot already filled: the held peg is lowered onto the seated peg, the
                        ' warning sounds play, and the hand lifts back still holding it.
                        While pegs(graspW).pb.Top + pegs(graspW).pb.Height < pegs(pegboard(activeObj).hasPeg).pb.Top
                            hand.move_down_amount(1, setKillCycles)
                            move_amount(pegs(graspW), "down", 1)
                        End While

                        player.SoundLocation = appPath & "aobj_peg_collide.wav"
                        player.Load()
                        player.PlaySync()
                        player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                        player.Load()
                        player.PlaySync()
                        While picHand.Top > scanLocations(activeObj).y
                            hand.move_up_amount(1, setKillCycles)
                            move_amount(pegs(graspW), "up", 1)
                        End While


                        'If no peg in the pegboard already, then bring the held peg up to the top of the pegboard
                    Else
                        ' matchCheck is set just before it is tested, so the color comparison
                        ' always runs.
                        matchCheck = True
                        If matchCheck = True Then

                            ' Every peg and slot is wood in this routine, so the comparison
                            ' matches and control goes to 3000; the other path lowers the peg
                            ' until its bottom is 40 pixels below the pegboard's top, says the
                            ' colors don't match, and lifts it back.
                            If pegs(graspW).color = pegboard(activeObj).requiredColor Then
                                GoTo 3000

                            End If
                            pegs(graspW).pb.BringToFront()
                            While pegs(graspW).pb.Top + pegs(graspW).pb.Height < pegboardGraphic(1).pb.Top + 40
                                hand.move_down_amount(1, setKillCycles)
                                move_amount(pegs(graspW), "down", 1)
                            End While
                            player.SoundLocation = appPath & "aobj_say_colors_dont_match.wav"
                            player.Load()
                            player.PlaySync()
                            While picHand.Top > scanLocations(activeObj).y
                                hand.move_up_amount(1, setKillCycles)
                                move_amount(pegs(graspW), "up", 1)
                            End While
                            GoTo 3001




3000:                       'While we have not passed over the pegboard lower the peg
                            ' Lowers hand and peg until the peg's bottom reaches the pegboard's
                            ' top; for example, a pegboard top of 500 and a 100-pixel peg stop the
                            ' peg's top at 400.
                            While pegs(graspW).pb.Top < pegboardGraphic(activeObj - 1).pb.Top - pegs(graspW).pb.Height
                                hand.move_down_amount(1, setKillCycles)
                                move_amount(pegs(graspW), "down", 1)

                            End While

                            ' The hand opens first, then the peg slides down alone with a delay
                            ' per pixel until its top reaches the pegboard top minus the
                            ' pegboard's YoffSet.
                            form_hand_open(grasp_array(graspW))
                            pegs(graspW).pb.BringToFront()
                            While pegs(graspW).pb.Top < pegboardGraphic(activeObj - 1).pb.Top - pegboardGraphic(activeObj - 1).YoffSet
                                move_amount(pegs(graspW), "down", 1)
                                kill_time(setKillCycles)
                            End While

                            player.SoundLocation = appPath & "aobj_drop_peg.wav"
                            player.Load()
                            player.PlaySync()

                            player.SoundLocation = appPath & "aobj_say_very_good.wav"
                            player.Load()
                            player.PlaySync()

                            ' Recording the peg in the slot is what the done check below counts.
                            pegboard(activeObj).hasPeg = graspW
                            graspW = 0
                            While picHand.Top > scanLocations(activeObj).y
                                hand.move_up_amount(1, setKillCycles)
                            End While


                        End If


3001:
                    End If

                    'If we are not holding a peg and we push the right pegboard, "grab" the peg if one exists
                ElseIf pegboard(activeObj).hasPeg > 0 Then

                    ' Takes a seated peg back out with the same grab as on the table; the slot is
                    ' cleared after the lift, so the done check sees it empty.
                    graspW = pegboard(activeObj).hasPeg

                    hand.move_down_until(pegs(graspW).pb.Top + pegs(graspW).YoffSet - hand.getYOffSet, setKillCycles)
                    form_hand_close(grasp_array(graspW))

                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)

                        move_amount(pegs(graspW), "up", 1)
                    End While


                    pegboard(activeObj).hasPeg = 0
                Else
                    'bad status
                    Call BADSTAT()

                    'instant feedback (dont wait for hand motion to give sound)
                    While picHand.Top + hand.getheight < pegboardGraphic(1).pb.Top
                        ' Empty hand at an empty slot: the hand lowers until its bottom reaches
                        ' the pegboard's top, then closes on nothing and reopens after the prompt.
                        hand.move_down_amount(1, setKillCycles)
                    End While
                    form_hand_close(10)
                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                    player.Load()
                    player.PlaySync()
                    form_hand_open(10)
                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)
                    End While
                End If
            End If

            ' Runs after every Enter action: done stays true only if every slot entry, here just
            ' pegboard(2), holds a peg; activityEndTime is refreshed on each pass, so it keeps the
            ' time of the finishing press.
            done = True
            activityEndTime = Now
            For a = 2 To 2
                If pegboard(a).hasPeg = 0 Then
                    done = False
                End If
            Next a
            If done = True Then
                GoTo 5000
            End If

        Loop
5000:
        ' Reached only when all slots are filled; the finished status is written before the reward
        ' screen appears.
        activityStatus = "Finished the activity"
        write_stats()
        Reward_Screen()

    End Sub
#End Region


#Region "2 Wood"
    ''' <summary>
    ''' Two-peg variant: stops 1 and 2 are table spots and stops 3 and 4 are slots, and the pegboard
    ''' entries follow the same numbering.
    ''' </summary>
    Sub pegboard_2_wood()

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim activeObj     As Integer
        Dim done          As Boolean
        Dim graspW        As Integer
        Dim i             As Integer
        Dim index         As Integer
        ' Four stops, used from index 1.
        Dim scanLocations(4)       As scanStops
        Dim sc(2)         As Integer

        Dim y_sc          As Integer
        Dim pegboard()    As pegboardInfo
        Dim peg()         As pegInfo
        Dim pegboardGraphic()    As graphic
        Dim pegs()        As graphic
        Dim pegboard_name()    As String
        Dim peg_name()    As String
        ReDim peg_name(2)
        ReDim pegboard_name(2)
        Dim grasp_array(4)    As Integer

        clearPicBoxes()

        Keystrokes.up_pressed = True
        Keystrokes.pressed_esc = False

        FrameActivity.Visible = False
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True
        Dim player As New System.Media.SoundPlayer
        LabelActivity.Text = "Put the pegs into the slots"

        Dim shuffle_pegs As Boolean
        shuffle_pegs = False

        Dim shuffle_pegboards As Boolean
        shuffle_pegboards = False
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'do scene setup
        Dim matchCheck As Boolean
        matchCheck = False
        done = False
        Dim killTime As Integer
        killTime = 500


        'Center the indicator and the hand with the scanning location
        For a = 1 To 4
            scanLocations(a).x = 0
            scanLocations(a).y = 0
            grasp_array(a) = 10
        Next a

        Me.Show()
        Application.DoEvents()
        ReDim pegs(3)
        ReDim pegboardGraphic(3)
        ReDim peg(3)
        ReDim pegboard(6)


        'need to use lowercase due to file name restictions of windows 95
        peg_name(1) = "peg_wood.jpg"
        pegs(1).color = "wood"
        ' Peg 1 starts on spot 1 and peg 2 on spot 2; slots 3 and 4 both require wood.
        pegboard(1).hasPeg = 1
        peg_name(2) = "peg_wood.jpg"
        pegs(2).color = "wood"
        pegboard(2).hasPeg = 2
        pegboard_name(1) = "pegboard_wood_2.jpg"
        pegboard(3).requiredColor = "wood"

        pegboard_name(2) = "pegboard_wood_2.jpg"
        pegboard(4).requiredColor = "wood"


        Randomize()
        shuffle_pegs = True
        If shuffle_pegs = True Then
            For i = 1 To 2
                ' 2 * Rnd() + 1 lies in [1, 3), so Int gives 1 or 2; for example, Rnd = 0.7 gives
                ' 2.4 and index 2, while Rnd = 0.3 gives 1.6 and index 1.
                index = CInt(Int((2 * Rnd()) + 1))
                Call switchStrings(peg_name(i), peg_name(index))
                ' Only names and colors move; which peg number sits on which table spot stays
                ' fixed.
                Call switchStrings(pegs(i).color, pegs(index).color)

            Next i
        End If

        shuffle_pegboards = True
        If shuffle_pegboards = True Then
            For i = 1 To 2
                index = CInt(Int((2 * Rnd()) + 1))
                Call switchStrings(pegboard_name(i), pegboard_name(index))
                ' Slot entries start at 3, so shuffle position i pairs with pegboard(i + 2).
                Call switchStrings(pegboard(i + 2).requiredColor, pegboard(index + 2).requiredColor)

            Next i
        End If

        'instanciate the graphics on screen


        set_file(appPath & peg_name(1), 1, pegs(1), 0, 0)
        set_file(appPath & peg_name(2), 2, pegs(2), 0, 0)
        set_file(appPath & pegboard_name(1), 3, pegboardGraphic(1), 90, 60)

        set_file(appPath & pegboard_name(2), 4, pegboardGraphic(2), 90, 60)
        'Place the graphic on the screen
        set_location(125, 430, pegs(1).pb)
        set_location(300, 430, pegs(2).pb)
        set_location(450, 500, pegboardGraphic(1).pb)
        ' The second pegboard is placed 1 pixel past the right edge of the first, so the slots sit
        ' side by side.
        set_location(pegboardGraphic(1).pb.Left + pegboardGraphic(1).pb.Width + 1, 500, pegboardGraphic(2).pb)

        ' Scan height is taken from the first pegboard and the first peg and is shared by all four
        ' stops.
        y_sc = pegboardGraphic(1).pb.Top - pegs(1).pb.Height - 230

        Hand_Filename = "hand"
        Timer_Hand.Interval = 25
        'instanciate a hand
        Dim hand As New hand(3, y_sc, "open", "hand", 75, 180)

        'set the scan positions based on the location of the graphics
        For a = 1 To 2
            scanLocations(a).x = pegs(a).pb.Left + pegs(a).XoffSet - hand.getXOffSet()
            scanLocations(a).y = y_sc - hand.getXOffSet()
        Next a

        For i = 3 To 4
            ' Stops 3 and 4 map to pegboardGraphic(1) and pegboardGraphic(2) through i - 2.
            scanLocations(i).x = pegboardGraphic(i - 2).pb.Left + pegboardGraphic(i - 2).XoffSet - hand.getXOffSet()
            scanLocations(i).y = y_sc - hand.getXOffSet()
        Next i

        'put scene into correct order
        For i = 1 To 2
            showGraphic(pegs(i))
            showGraphic(pegboardGraphic(i))
            pegboardGraphic(i).pb.BringToFront()
            pegs(i).pb.BringToFront()
        Next
        picBack1.Left = 30
        ' The table top comes from peg 1 only; both pegs are placed at the same y of 430.
        picBack1.Top = pegs(1).pb.Top + pegs(1).pb.Height
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "table_for_pegs.jpg")
        picBack1.Visible = True

        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"
        Application.DoEvents()
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        player.SoundLocation = appPath & "announce_wood_pegs_in_slots.wav"
        player.Load()
        player.PlaySync()
        hand.move_right_until(scanLocations(1).x, setKillCycles)


        activeObj = 1
        player.SoundLocation = appPath & "aobj_scan_noise.wav"
        player.Load()
        player.Play()

        Do
            Application.DoEvents()
            ' The same step loop as the one-peg routine, run over four stops.
            wait_for_step()
            Application.DoEvents()
            If pressed_esc = True Then
                activityEndTime = Now
                write_stats()
                Exit Sub
            End If
            If pressed_enter = True Then

                activityNumPresses = activityNumPresses + 1
                player.SoundLocation = appPath & "aobj_enter_pressed.wav"
                player.Load()
                player.Play()
                GoTo 1001
            End If
            activeObj = activeObj + 1
            ' Past stop 4 the scan wraps to stop 1 with the looping sound.
            If activeObj > 4 Then

                activeObj = 1
                player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                player.Load()
                player.PlayLooping()

                If graspW = 0 Then
                    ' Here the hand stops 3 pixels left of stop 1, and the rightward loop below
                    ' closes the gap.
                    hand.move_left_until(scanLocations(activeObj).x - 3, setKillCycles / 8)
                Else
                    While picHand.Left > scanLocations(activeObj).x - 3
                        hand.move_left_amount(1, setKillCycles / 16)
                        move_amount(pegs(graspW), "left", 1)
                    End While
                End If
                player.Stop()


            End If

            player.SoundLocation = appPath & "aobj_hand_next.wav"
            player.Load()
            player.Play()

            While picHand.Left < scanLocations(activeObj).x

                If graspW > 0 Then
                    hand.move_right_amount(1, setKillCycles)
                    move_amount(pegs(graspW), "right", 1)
                Else
                    hand.move_right_amount(1, setKillCycles)
                End If
            End While
            player.SoundLocation = appPath & "aobj_scan_noise.wav"
            player.Load()
            player.Play()
            Continue Do

            ''''''' buttons list down the left side ''''''''''
1001:

            ''''''''''''''''''''''''''''''''''''''''''''''''''''
            If activeObj >= 1 And activeObj <= 2 Then

                ' Table spots 1 and 2 lead to a grab, a collision, a put-back, or a wrong press,
                ' as in the one-peg routine.
                If pegboard(activeObj).hasPeg > 0 Then

                    If graspW <> 0 Then

                        GoTo 5001
                    End If
                    graspW = pegboard(activeObj).hasPeg

                    ' The hand lowers until its offset point meets the peg's offset point, then
                    ' closes and lifts the peg to scan height.
                    hand.move_down_until(pegs(graspW).pb.Top + pegs(graspW).YoffSet - hand.getYOffSet, setKillCycles)
                    form_hand_close(grasp_array(graspW))

                    player.SoundLocation = appPath & "aobj_grab_peg.wav"
                    player.Load()
                    player.Play()
                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)
                        move_amount(pegs(graspW), "up", 1)
                        pegboard(activeObj).hasPeg = 0
                    End While


                    ' Skips the collision code; the slot block ignores stops 1 and 2, and the done
                    ' check runs.
                    GoTo 5003

5001:               Call BADSTAT()

                    ' Here a collision on a table spot is recorded through BADSTAT before the held
                    ' peg descends onto the one already there.
                    While pegs(graspW).pb.Top + pegs(graspW).pb.Height < pegs(pegboard(activeObj).hasPeg).pb.Top
                        hand.move_down_amount(1, setKillCycles)
                        move_amount(pegs(graspW), "down", 1)
                    End While

                    player.SoundLocation = appPath & "aobj_peg_collide.wav"
                    player.Load()
                    player.PlaySync()
                    player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                    player.Load()
                    player.PlaySync()
                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)
                        move_amount(pegs(graspW), "up", 1)
                    End While
                Else

                    If graspW <> 0 Then

                        GoTo 5002
                    End If
                    Call BADSTAT()
                    ' Wrong press at an empty spot with an empty hand: the hand closes on nothing
                    ' at the same depth as in the one-peg routine.
                    hand.move_down_until(picBack1.Top - pegs(1).pb.Height - 200, setKillCycles)
                    form_hand_close(10)
                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                    player.Load()
                    player.PlaySync()
                    form_hand_open(10)
                    hand.move_up_until(scanLocations(activeObj).y, setKillCycles)
                    GoTo 5003


5002:               While pegs(graspW).pb.Top + pegs(graspW).pb.Height < picBack1.Top
                        ' Returns the held peg to this table spot, setting it on the table
                        ' surface.
                        hand.move_down_amount(1, setKillCycles)
                        move_amount(pegs(graspW), "down", 1)
                    End While

                    ' The spot is recorded before graspW is cleared, since the release looks the
                    ' peg up through the spot.
                    pegboard(activeObj).hasPeg = graspW
                    graspW = 0
                    player.SoundLocation = appPath & "aobj_peg_down_light.wav"
                    player.Load()
                    player.PlaySync()
                    form_hand_open(grasp_array(pegboard(activeObj).hasPeg))

                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)
                    End While

                End If
            End If
5003:       'pressing something on the right
            ' Slots 3 and 4; pegboardGraphic(activeObj - 2) is the slot's graphic.
            If activeObj >= 3 And activeObj <= 4 Then

                If graspW > 0 Then

                    'If there is a peg in the pegboard already, down and then back up with the peg
                    If pegboard(activeObj).hasPeg > 0 Then
                        ' A filled slot counts as a wrong press before the collision motion.
                        Call BADSTAT()

                        While pegs(graspW).pb.Top + pegs(graspW).pb.Height < pegs(pegboard(activeObj).hasPeg).pb.Top
                            hand.move_down_amount(1, setKillCycles)
                            move_amount(pegs(graspW), "down", 1)
                        End While

                        player.SoundLocation = appPath & "aobj_peg_collide.wav"
                        player.Load()
                        player.PlaySync()
                        player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                        player.Load()
                        player.PlaySync()
                        While picHand.Top > scanLocations(activeObj).y
                            hand.move_up_amount(1, setKillCycles)
                            move_amount(pegs(graspW), "up", 1)
                        End While


                        'If no peg in the pegboard already, then bring the held peg up to the top of the pegboard
                    Else
                        matchCheck = True
                        If matchCheck = True Then

                            ' All pegs and slots are wood here, so this goes to 3006.
                            If pegs(graspW).color = pegboard(activeObj).requiredColor Then
                                GoTo 3006

                            End If
                            pegs(graspW).pb.BringToFront()
                            ' The depth on this path is measured from pegboardGraphic(1) for
                            ' either slot.
                            While pegs(graspW).pb.Top + pegs(graspW).pb.Height < pegboardGraphic(1).pb.Top + 40
                                hand.move_down_amount(1, setKillCycles)
                                move_amount(pegs(graspW), "down", 1)
                            End While
                            player.SoundLocation = appPath & "aobj_say_colors_dont_match.wav"
                            player.Load()
                            player.PlaySync()
                            While picHand.Top > scanLocations(activeObj).y
                                hand.move_up_amount(1, setKillCycles)
                                move_amount(pegs(graspW), "up", 1)
                            End While
                            GoTo 3007




3006:                       'While we have not passed over the pegboard lower the peg
                            ' Lowers until the peg's bottom meets this slot's pegboard top; the
                            ' hand then opens with 10 and the peg slides in alone.
                            While pegs(graspW).pb.Top < pegboardGraphic(activeObj - 2).pb.Top - pegs(graspW).pb.Height
                                hand.move_down_amount(1, setKillCycles)
                                move_amount(pegs(graspW), "down", 1)

                            End While

                            form_hand_open(10)
                            pegs(graspW).pb.BringToFront()
                            While pegs(graspW).pb.Top < pegboardGraphic(activeObj - 2).pb.Top - pegboardGraphic(activeObj - 2).YoffSet
                                move_amount(pegs(graspW), "down", 1)
                                kill_time(setKillCycles)
                            End While

                            player.SoundLocation = appPath & "aobj_drop_peg.wav"
                            player.Load()
                            player.PlaySync()

                            player.SoundLocation = appPath & "aobj_say_very_good.wav"
                            player.Load()
                            player.PlaySync()

                            ' Seating is recorded in the slot entry, which the done check reads.
                            pegboard(activeObj).hasPeg = graspW
                            graspW = 0
                            While picHand.Top > scanLocations(activeObj).y
                                hand.move_up_amount(1, setKillCycles)
                            End While


                        End If


3007:
                    End If

                    'If we are not holding a peg and we push the right pegboard, "grab" the peg if one exists
                ElseIf pegboard(activeObj).hasPeg > 0 Then

                    ' Removes a seated peg from the slot and clears the entry once the lift ends,
                    ' so the activity cannot finish until that peg is put back.
                    graspW = pegboard(activeObj).hasPeg

                    hand.move_down_until(pegs(graspW).pb.Top + pegs(graspW).YoffSet - hand.getYOffSet, setKillCycles)
                    form_hand_close(10)

                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)

                        move_amount(pegs(graspW), "up", 1)
                    End While


                    pegboard(activeObj).hasPeg = 0
                Else
                    ' Empty hand at an empty slot is a wrong press; the hand dips to the first
                    ' pegboard's top edge before the prompt.
                    Call BADSTAT()

                    'instant feedback (dont wait for hand motion to give sound)
                    While picHand.Top + hand.getheight < pegboardGraphic(1).pb.Top
                        hand.move_down_amount(1, setKillCycles)
                    End While
                    form_hand_close(10)
                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                    player.Load()
                    player.PlaySync()
                    form_hand_open(10)
                    While picHand.Top > scanLocations(activeObj).y
                        hand.move_up_amount(1, setKillCycles)
                    End While
                End If
            End If

            ' Done only when both slot entries, 3 and 4, hold pegs.
            done = True
            activityEndTime = Now
            For a = 3 To 4
                If pegboard(a).hasPeg = 0 Then
                    done = False
                End If
            Next a
            If done = True Then
                GoTo 5000
            End If

        Loop
5000:
        ' The finished status replaces the default before the stats are written and the reward
        ' screen is shown.
        activityStatus = "Finished the activity"
        write_stats()
        Reward_Screen()

    End Sub
#End Region


End Class
