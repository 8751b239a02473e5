Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    '***************************
    '*************************
    'put the colored pegs into the cooresponding holes on the other pegboard.  Use colors
    'first completed:  4/26/18
    Public Sub pegboard_2_color()

        '****************************
        'this one is very different from the others...handles a lot of cases

        Dim peggie As Integer

        ' Indexed 1 to 4 with element 0 unused. Stops 1-2 are the peg holders and stops 3-4 the
        ' target pegboards. pegboardInfo uses the same numbering.
        Dim scan_stops(4) As scanStops
        'almost everything needed here....
        Dim filename(2) As String
        Dim filenamePB(2) As String
        Dim i As Integer
        Dim filename_ptr As Integer
        Dim move_order(2) As Integer
        Dim slot_position(4) As Integer
        Dim robotHand As hand
        Dim pic() As graphic
        Dim pic_box() As graphic
        Dim Hand_y As Integer
        Dim pegInfo() As pegInfo
        Dim pegboardInfo() As pegboardInfo
        Dim counter As Integer
        Dim matchCheck As Boolean
        Dim target_state As Boolean
        Dim shuffle_state As Boolean
        Dim i_end As Boolean
        Dim play As New System.Media.SoundPlayer
        Dim scan As Integer


        'clear the main playing screen and initilize some variables
        clearPicBoxes()

        up_pressed = True
        pressed_esc = False

        'clear the frame and center it in the mid of the form
        FrameActivity.Visible = False
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        LabelActivity.Text = "Put the colored pegs into the matching colored slots"

        shuffle_state = False
        target_state = False
        matchCheck = False
        i_end = False

        counter = 500
        For i = 1 To 4
            scan_stops(i).x = 0
            scan_stops(i).y = 0
            slot_position(i) = 10
        Next i

        Me.Show()
        Application.DoEvents()


        ReDim pic(3)   ' 1 = pegboard graphic..dont use 0
        ReDim pic_box(3)
        ReDim pegInfo(3)   ' 1 = pegboard holder...don't use 0
        ' hasPeg holds the pic index of the peg resting at that stop, or 0 for none. requiredColor
        ' is read only for stops 3 and 4, through pic_box(scan - 2).
        ReDim pegboardInfo(6) '1 = pegboard target...don't use 0


        filename(1) = "peg_blue.jpg"
        pic(1).color = "blue"
        ' Holder 1 always starts with pic(1) and holder 2 with pic(2). The shuffle below only
        ' changes which image and color each pic carries.
        pegboardInfo(1).hasPeg = 1

        filename(2) = "peg_red.jpg"
        pic(2).color = "red"
        pegboardInfo(2).hasPeg = 2


        filenamePB(1) = "pegboard_blue_2.jpg"
        pegboardInfo(3).requiredColor = "blue"

        filenamePB(2) = "pegboard_red_2.jpg"
        pegboardInfo(4).requiredColor = "red"

        'now that all objects are defined, we can set everything up...randomize order of graphics and set them up
        Randomize()


        shuffle_state = True

        If shuffle_state Then

            For i = 1 To 2
                ' Rnd() is in [0,1), so this gives 1 or 2. Swapping filename and color with the
                ' same index keeps each image paired with its color.
                filename_ptr = Int((2 * Rnd()) + 1)
                switchStrings(filename(i), filename(filename_ptr))
                switchStrings(pic(i).color, pic(filename_ptr).color)
            Next i

        End If

        target_state = True
        If target_state Then

            For i = 1 To 2
                filename_ptr = Int((2 * Rnd()) + 1)
                switchStrings(filenamePB(i), filenamePB(filename_ptr))
                ' The +2 maps file indexes 1-2 onto stops 3-4, so each board image and its
                ' requiredColor are swapped together.
                switchStrings(pegboardInfo(i + 2).requiredColor, pegboardInfo(filename_ptr + 2).requiredColor)

            Next i

        End If

        set_file(appPath & filename(1), 1, pic(1), 0, 0)
        set_file(appPath & filename(2), 2, pic(2), 0, 0)

        set_file(appPath & filenamePB(1), 3, pic_box(1), 90, 60)
        set_file(appPath & filenamePB(2), 4, pic_box(2), 90, 60)


        '************************
        '****set the position of the wafers (pegs)


        set_location(125, 430, pic(1).pb)
        set_location(300, 430, pic(2).pb)


        'if one well
        set_location(450, 500, pic_box(1).pb)
        set_location(pic_box(1).pb.Left + pic_box(1).pb.Width + 1, 500, pic_box(2).pb)


        ' Example: the boards sit at Top 500, so with a 60-pixel peg the hand rides at 500 - 60 -
        ' 230 = 210.
        Hand_y = pic_box(1).pb.Top - pic(1).pb.Height - 230  'pics 1 and 3 are the same
        Hand_Filename = "hand"
        Timer_Hand.Interval = 25
        robotHand = New hand(3, Hand_y, "open", "hand", 75, 180)

        For i = 1 To 2
            ' The object's left edge plus its XoffSet, minus the hand's XoffSet, lines up those
            ' two reference points when the hand stops here.
            scan_stops(i).x = pic(i).pb.Left + pic(i).XoffSet - robotHand.getXOffSet
            scan_stops(i).y = Hand_y - robotHand.getXOffSet
        Next i


        For i = 3 To 4
            scan_stops(i).x = pic_box(i - 2).pb.Left + pic_box(i - 2).XoffSet - robotHand.getXOffSet
            scan_stops(i).y = Hand_y - robotHand.getXOffSet
        Next i

        ' Bringing the pegs to front after the boards keeps the pegs drawn on top.
        For i = 1 To 2
            showGraphic(pic(i))
            showGraphic(pic_box(i))
            pic_box(i).pb.BringToFront()
            pic(i).pb.BringToFront()
        Next i


        picBack1.Left = 30
        ' The table top sits right under the pegs' bottom edge. Placing a peg on an empty holder
        ' lowers it until its bottom reaches this line, which is its starting height.
        picBack1.Top = pic(1).pb.Top + pic(1).pb.Height
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "table_for_pegs.jpg")
        picBack1.Visible = True


        'update the stats
        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        ' Stays as the recorded status if Esc ends the activity. Only the normal exit below
        ' overwrites it.
        activityStatus = "Did not finish the activity"


        Application.DoEvents()

        play.SoundLocation = appPath & "announce_colored_pegs.wav"
        play.Load()
        ' The announcement finishes before the hand starts moving to stop 1.
        play.PlaySync()


        robotHand.move_right_until(scan_stops(1).x, setKillCycles)

        scan = 1
        play.SoundLocation = appPath & "aobj_scan_noise.wav"
        play.Load()
        ' Play is asynchronous. The next Load/Play on this player replaces it, so this noise only
        ' lasts until the next action.
        play.Play()


        Do
            Application.DoEvents()
            Call wait_for_step()
            Application.DoEvents()


            'see if a key was pressed...
            If (pressed_esc = True) Then  'deal with they key of esc
                activityEndTime = Now
                write_stats()
                Exit Sub
            ElseIf (pressed_enter) Then 'key of enter pressed
                'pressed enter
                activityNumPresses += 1
                play.SoundLocation = appPath & "aobj_enter_pressed.wav"
                play.Load()
                play.Play()

            Else    'scan over the boxes
                scan += 1
                If scan > 4 Then
                    scan = 1

                    play.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                    play.Load()
                    ' Loops for the whole trip back to stop 1 and is stopped once the hand
                    ' arrives.
                    play.PlayLooping()


                    'move the hand back (check to see if peg in hand...if so, move it)
                    If peggie <> 0 Then
                        ' With a peg in hand, the hand moves one pixel at a time so the peg
                        ' follows it. Dividing the delay by 16 makes the trip back faster than
                        ' forward scanning.
                        Do While picHand.Left > scan_stops(scan).x - 3
                            robotHand.move_left_amount(1, setKillCycles / 16)
                            move_amount(pic(peggie), "left", 1)

                        Loop

                    Else        'move it without the peg
                        ' Without a peg the hand moves in one call, at a delay divided by 8.
                        robotHand.move_left_until(scan_stops(scan).x - 3, setKillCycles / 8)

                    End If

                    play.Stop()

                End If

                play.SoundLocation = appPath & "aobj_hand_next.wav"
                play.Load()
                play.Play()

                ' After a wrap, the hand was left 3 pixels short of stop 1. This loop takes those
                ' pixels back, so the hand always ends exactly on the stop.
                Do While picHand.Left < scan_stops(scan).x
                    If peggie > 0 Then
                        robotHand.move_right_amount(1, setKillCycles)
                        move_amount(pic(peggie), "right", 1)

                    Else
                        robotHand.move_right_amount(1, setKillCycles)

                    End If

                Loop

                play.SoundLocation = appPath & "aobj_scan_noise.wav"
                play.Load()
                play.Play()

                Continue Do

            End If


            'looking at boxes 1 and 2
            If (scan >= 1 And scan <= 2) Then

                'is it an occupied box??
                If pegboardInfo(scan).hasPeg > 0 Then    'yes it box1 =2 yes
                    If peggie = 0 Then ' Then pick up the peg in the holder
                        'hand not holding a peg
                        peggie = pegboardInfo(scan).hasPeg   'get the color

                        ' Lowers the hand so its Y offset meets the peg's YoffSet, then closes it
                        ' on the peg.
                        robotHand.move_down_until(pic(peggie).pb.Top + pic(peggie).YoffSet - robotHand.getYOffSet, setKillCycles)
                        form_hand_close(10)


                        play.SoundLocation = appPath & "aobj_grab_peg.wav"
                        play.Load()
                        play.Play()

                        'now move the hand upwards
                        Do While picHand.Top > scan_stops(scan).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(pic(peggie), "up", 1)
                            pegboardInfo(scan).hasPeg = 0

                        Loop

                    Else        'trying to place a peg where a peg is..BAD.....OX
                        BADSTAT()

                        ' The carried peg is lowered until it touches the peg already there, then
                        ' lifted again still in hand. pegboardInfo is left unchanged.
                        Do While pic(peggie).pb.Top + pic(peggie).pb.Height < pic(pegboardInfo(scan).hasPeg).pb.Top
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(pic(peggie), "down", 1)
                        Loop

                        'play sounds (possibly 2)
                        play.SoundLocation = appPath & "aobj_peg_collide.wav"
                        play.Load()
                        ' PlaySync blocks, so the collision sound finishes before the speech, and
                        ' both finish before the hand moves again.
                        play.PlaySync()

                        play.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                        play.Load()
                        play.PlaySync()



                        Do While picHand.Top > scan_stops(scan).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(pic(peggie), "up", 1)

                        Loop

                    End If

                Else    'not holding a peg, nothing to pick up..OK.....empty box

                    If peggie = 0 Then     'not holding a peg, nothing to pick up........BAD.....EMPTY BOX
                        BADSTAT()

                        ' A grab at empty air, 200 pixels above where a peg's top would rest on
                        ' the table.
                        robotHand.move_down_until(picBack1.Top - pic(1).pb.Height - 200, setKillCycles)

                        'play sounds (possibly 1)
                        form_hand_close(10)

                        play.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        play.Load()
                        play.PlaySync()

                        form_hand_open(10)
                        robotHand.move_up_until(scan_stops(scan).y, setKillCycles)

                    Else    'holding a peg...can put it in an empty square......OK.....EMPTY BOX

                        'if here then the square was empty and we have a peg to place
                        Do While pic(peggie).pb.Top + pic(peggie).pb.Height < picBack1.Top
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(pic(peggie), "down", 1)

                        Loop

                        ' The stop is recorded as holding this peg before the hand opens and the
                        ' hand is emptied.
                        pegboardInfo(scan).hasPeg = peggie
                        peggie = 0

                        play.SoundLocation = appPath & "aobj_peg_down_light.wav"
                        play.Load()
                        play.PlaySync()

                        form_hand_open(10)

                        Do While picHand.Top > scan_stops(scan).y      'move the hand up if a peg then a box...or if a box then move up.
                            robotHand.move_up_amount(1, setKillCycles)

                        Loop

                    End If

                End If


            End If

            'look at box 3 & 4
            If (scan >= 3 And scan <= 4) Then

                'holding a peg
                If peggie > 0 Then
                    'but slot is full...BAD...can't stack
                    If pegboardInfo(scan).hasPeg > 0 Then       'Bad......trying to put a green box onto a green....no stacking the peg boards
                        BADSTAT()


                        'place the peg back into the hole
                        Do While pic(peggie).pb.Top + pic(peggie).pb.Height < pic(pegboardInfo(scan).hasPeg).pb.Top
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(pic(peggie), "down", 1)

                        Loop

                        play.SoundLocation = appPath & "aobj_peg_collide.wav"
                        play.Load()
                        play.PlaySync()

                        play.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                        play.Load()
                        play.PlaySync()


                        'now move the hand upwards
                        Do While picHand.Top > scan_stops(scan).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(pic(peggie), "up", 1)

                        Loop

                    Else    'holding a peg and empty square......

                        matchCheck = True


                        'if the colors match then drop them into the hole otherwise # #
                        If matchCheck = True Then
                            ' A peg enters a target only when its color matches, so a filled
                            ' target always holds a matching peg. That is why the end check only
                            ' tests that targets 3 and 4 are occupied.
                            If (pic(peggie).color = pegboardInfo(scan).requiredColor) Then
                                ' Stops with the peg's bottom edge at the top of the target board.
                                Do While pic(peggie).pb.Top < pic_box(scan - 2).pb.Top - pic(peggie).pb.Height
                                    'move down until you are at the top of the target hole)


                                    robotHand.move_down_amount(1, setKillCycles)
                                    move_amount(pic(peggie), "down", 1)

                                Loop

                                ' The hand opens first, then the peg is brought to front so it is
                                ' drawn over the board while it falls.
                                form_hand_open(10)
                                pic(peggie).pb.BringToFront()

                                ' The peg falls without the hand, so kill_time supplies the
                                ' per-pixel delay that the hand moves otherwise give.
                                Do While pic(peggie).pb.Top < pic_box(scan - 2).pb.Top - pic_box(scan - 2).YoffSet   'just before the top
                                    move_amount(pic(peggie), "down", 1)
                                    kill_time(setKillCycles)
                                Loop


                                play.SoundLocation = appPath & "aobj_drop_peg.wav"
                                play.Load()
                                play.PlaySync()


                                play.SoundLocation = appPath & "aobj_say_good_matching.wav"
                                play.Load()
                                play.PlaySync()


                                pegboardInfo(scan).hasPeg = peggie
                                peggie = 0

                                'move the hand back to regular level

                                Do While picHand.Top > scan_stops(scan).y
                                    robotHand.move_up_amount(1, setKillCycles)

                                Loop

                            Else ' colors don't match so don't put the peg in

                                BADSTAT()
                                pic(peggie).pb.BringToFront()

                                ' pic_box(1) serves both targets because both boards share Top
                                ' 500. The peg goes 40 pixels below the board top and is lifted
                                ' back out still in hand.
                                Do While pic(peggie).pb.Top + pic(peggie).pb.Height < pic_box(1).pb.Top + 40
                                    robotHand.move_down_amount(1, setKillCycles)
                                    move_amount(pic(peggie), "down", 1)

                                Loop


                                play.SoundLocation = appPath & "aobj_say_colors_dont_match.wav"
                                play.Load()
                                play.PlaySync()

                                ' move the hand back up
                                Do While picHand.Top > scan_stops(scan).y
                                    robotHand.move_up_amount(1, setKillCycles)
                                    move_amount(pic(peggie), "up", 1)

                                Loop

                            End If  'color check

                        End If


                    End If

                Else    'not holding a peg.....can either be empty or a peg hole...

                    If pegboardInfo(scan).hasPeg > 0 Then        'look for peg if occupied
                        peggie = pegboardInfo(scan).hasPeg
                        robotHand.move_down_until(pic(peggie).pb.Top + pic(peggie).YoffSet - robotHand.getYOffSet, setKillCycles)
                        form_hand_close(10)



                        Do While picHand.Top > scan_stops(scan).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(pic(peggie), "up", 1)

                        Loop


                        ' Taking a peg back out of a target empties it again, so the activity
                        ' cannot end until that peg is replaced.
                        pegboardInfo(scan).hasPeg = 0
                    Else      'nothing to pick up rather then a hourse..BAD...EMPTY BOX
                        BADSTAT()


                        'Move down to the useless spots
                        Do While picHand.Top + robotHand.getheight < pic_box(1).pb.Top    'pic 3 and 4 are same
                            robotHand.move_down_amount(1, setKillCycles)

                        Loop

                        form_hand_close(10)

                        play.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        play.Load()
                        play.PlaySync()

                        form_hand_open(10)

                        'move the hand up
                        Do While picHand.Top > scan_stops(scan).y      'move the hand up if a peg then a box...or if a box then move up.
                            robotHand.move_up_amount(1, setKillCycles)

                        Loop


                    End If

                End If


            End If

            'see if they have filled boxes 3 and 4...then true
            i_end = True
            ' Updated every step, so on finishing it holds the time of the last step.
            activityEndTime = Now
            For i = 3 To 4
                If pegboardInfo(i).hasPeg = 0 Then
                    i_end = False
                End If
            Next i

            ' Ends only when both targets are filled, which means both pegs were matched.
            If i_end Then
                Exit Do
            End If

        Loop

        activityStatus = "Finished the activity"
        write_stats()
        Call Reward_Screen()


    End Sub

    '**************** shoes #2
    'All boxes empty, move one shoe at a time into the appropriate box..even white does into green, green does into the green box.
    ' No tricks, order random, final status.  possible errors checks

    Public Sub shoes_2()

        '****************************
        '   use only the first two frames for shoes...one for white, one for green


        Dim peggie As Integer       ' 0 for empty hand..otherwise hand contains a peg of a useable color
        ' Stop 1 is the conveyor pickup point and stops 2-3 are the shoe boxes. Boxes are reached
        ' through pic_box(scan - 1), and pegboardInfo uses the same stop numbering.
        Dim scanstop_list(3) As scanStops
        'almost everything needed here....
        Dim filename(2) As String
        Dim filenamePB(2) As String
        Dim i As Integer
        Dim filename_ptr As Integer
        Dim move_order(2) As Integer
        Dim slot_position(4) As Integer
        Dim robotHand As hand   'new hand.  if null, then no hand
        Dim pic() As graphic   '0 is empty..1 is target, 2 is default (green) -color specific
        Dim pic_box() As graphic   '0 for initial , final for color matches
        Dim pegInfo() As pegInfo
        Dim pegboardInfo() As pegboardInfo
        Dim Hand_y As Integer
        Dim counter_pic As Integer
        Dim counter As Integer
        Dim matchCheck As Boolean
        Dim target_state As Boolean
        Dim shuffle_state As Boolean
        Dim i_end As Boolean
        Dim play As New System.Media.SoundPlayer
        Dim scan As Integer


        'clear the main playing screen and initilize some variables
        counter_pic = 0
        clearPicBoxes()

        up_pressed = True
        pressed_esc = False

        'clear the frame and center it in the mid of the form
        FrameActivity.Visible = False
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        LabelActivity.Text = "Match the shoes"

        shuffle_state = False
        target_state = False
        matchCheck = False
        i_end = False

        counter = 500
        ' slot_position(4) stays 0. Only shoe indexes 1 and 2 are used with slot_position.
        For i = 1 To 3
            scanstop_list(i).x = 0
            scanstop_list(i).y = 0
            slot_position(i) = 10
        Next i

        Me.Show()
        Application.DoEvents()


        ReDim pic(3)   '0 for initial , final for color matches
        ReDim pic_box(3)
        ReDim pegInfo(3)
        ReDim pegboardInfo(6)


        filename(1) = "shoes_white_right.jpg"
        pic(1).color = "white"
        filename(2) = "shoes_green_right.jpg"
        pic(2).color = "green"
        ' The belt delivers shoe 1 first. Later shoes are queued onto stop 1 by counter_pic.
        pegboardInfo(1).hasPeg = 1
        pegboardInfo(2).hasPeg = 0
        pegboardInfo(3).hasPeg = 0


        filenamePB(1) = "shoe_box_white.jpg"
        pegboardInfo(2).requiredColor = "white"
        filenamePB(2) = "shoe_box_green.jpg"
        pegboardInfo(3).requiredColor = "green"

        'now that all objects are defined, we can set everything up...randomize order of graphics and set them up
        Randomize()

        picBack1.Left = 1
        picBack1.Top = 600
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True
        shuffle_state = True

        If shuffle_state Then

            For i = 1 To 2
                filename_ptr = Int((2 * Rnd()) + 1)
                switchStrings(filename(i), filename(filename_ptr))
                switchStrings(pic(i).color, pic(filename_ptr).color)
            Next i

        End If

        target_state = True
        If target_state Then

            For i = 1 To 2
                filename_ptr = Int((2 * Rnd()) + 1)
                switchStrings(filenamePB(i), filenamePB(filename_ptr))
                ' The +1 maps file indexes 1-2 onto box stops 2-3, so each box image and its
                ' requiredColor are swapped together.
                switchStrings(pegboardInfo(i + 1).requiredColor, pegboardInfo(filename_ptr + 1).requiredColor)

            Next i

        End If

        set_file(appPath & filename(1), 1, pic(1), 0, 0)
        set_file(appPath & filename(2), 2, pic(2), 0, 0)

        set_file(appPath & filenamePB(1), 3, pic_box(1), 205, 60)
        set_file(appPath & filenamePB(2), 4, pic_box(2), 205, 60)

        '************************
        '****set the position of the wafers (pegs)

        set_location(-86, picBack1.Top - pic(1).pb.Height - 1, pic(1).pb)
        set_location(-86, picBack1.Top - pic(2).pb.Height - 1, pic(2).pb)


        ' Box bottoms line up at y = 665. The second box sits 50 pixels to the right of the first.
        set_location(400, 665 - pic_box(1).pb.Height, pic_box(1).pb)
        'set pegbox location
        set_location(pic_box(1).pb.Left + pic_box(1).pb.Width + 50, 665 - pic_box(2).pb.Height, pic_box(2).pb)


        Hand_y = 50
        Hand_Filename = "suction"
        Timer_Hand.Interval = 25
        robotHand = New hand(3, Hand_y, "open", "suction", 74, 150)


        'in each box
        For i = 1 To 1
            ' The pickup stop is fixed at x = 150. The belt stops a shoe once its left edge
            ' reaches 157.
            scanstop_list(i).x = 150
            scanstop_list(i).y = Hand_y  'not actually seen by the user, just relative value to measure out the pegs, hand top
        Next i


        For i = 2 To 3
            'make the x offset for the actual object
            scanstop_list(i).x = pic_box(i - 1).pb.Left + pic_box(i - 1).XoffSet - robotHand.getXOffSet 'pic_box linke up with regular pegs
            scanstop_list(i).y = Hand_y
        Next i

        For i = 1 To 2
            showGraphic(pic(i))
            showGraphic(pic_box(i))

        Next i

        'update the stats
        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"


        Application.DoEvents()


        play.SoundLocation = appPath & "announce_shoes.wav"
        play.Load()
        play.PlaySync()


        robotHand.move_right_until(scanstop_list(1).x, setKillCycles)

        scan = 1
        play.SoundLocation = appPath & "aobj_scan_noise.wav"
        play.Load()
        play.Play()

        ' Goes from 0 to 1 so that shoe 1 is the one carried in.
        counter_pic += 1
        picBack1.Left = 1
        picBack1.Top = 600
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True

        play.SoundLocation = appPath & "aobj_conveyer.wav"
        play.Load()
        play.PlayLooping()

        ' Moves one pixel per step with DoEvents so each shift is painted. From -86 this takes 243
        ' steps.
        Do While pic(counter_pic).pb.Left < scanstop_list(1).x + 7
            pic(counter_pic).pb.Left = pic(counter_pic).pb.Left + 1
            kill_time(setKillCycles)
            Application.DoEvents()
        Loop

        ' Ends the looping belt sound once the shoe has stopped.
        play.Stop()

        picBack1.Left = 1
        picBack1.Top = 600
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
        picBack1.Visible = True

        Do
            Application.DoEvents()
            Call wait_for_step()
            Application.DoEvents()


            'see if a key was pressed...
            If (pressed_esc = True) Then  'deal with they key of esc
                activityEndTime = Now
                write_stats()
                Exit Sub
            ElseIf (pressed_enter) Then 'key of enter pressed
                'pressed enter
                activityNumPresses += 1
                play.SoundLocation = appPath & "aobj_enter_pressed.wav"
                play.Load()
                play.Play()

            Else    'scan over the boxes
                scan += 1
                ' Only three stops here, so the wrap comes after stop 3.
                If scan > 3 Then
                    scan = 1

                    play.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                    play.Load()
                    play.PlayLooping()


                    'move the hand back (check to see if peg in hand...if so, move it)
                    If peggie <> 0 Then
                        Do While picHand.Left > scanstop_list(scan).x - 3
                            robotHand.move_left_amount(1, setKillCycles / 16)
                            move_amount(pic(peggie), "left", 1)

                        Loop

                    Else        'move it without the peg
                        robotHand.move_left_until(scanstop_list(scan).x - 3, setKillCycles / 8)

                    End If

                    play.Stop()

                End If

                play.SoundLocation = appPath & "aobj_hand_next.wav"
                play.Load()
                play.Play()

                Do While picHand.Left < scanstop_list(scan).x
                    If peggie > 0 Then
                        robotHand.move_right_amount(1, setKillCycles)
                        move_amount(pic(peggie), "right", 1)

                    Else
                        robotHand.move_right_amount(1, setKillCycles)

                    End If

                Loop

                play.SoundLocation = appPath & "aobj_scan_noise.wav"
                play.Load()
                play.Play()

                Continue Do

            End If


            'looking at box 1
            If (scan >= 1 And scan <= 1) Then    'look at the correct pieces and work with them when necessary

                'is it an occupied box??
                If pegboardInfo(scan).hasPeg > 0 Then    'yes it box1 =2 yes
                    If peggie = 0 Then ' Then pick up the peg in the holder
                        'hand not holding a peg
                        peggie = counter_pic   'get the color

                        robotHand.move_down_until(pic(peggie).pb.Top + pic(peggie).YoffSet - robotHand.getYOffSet, setKillCycles)
                        form_hand_close(slot_position(peggie))

                        play.SoundLocation = appPath & "aobj_grab_peg.wav"
                        play.Load()
                        play.Play()

                        'now move the hand upwards
                        Do While picHand.Top > scanstop_list(scan).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(pic(peggie), "up", 1)
                            pegboardInfo(scan).hasPeg = 0

                        Loop

                    Else        'trying to place a peg where a peg is..BAD.....OX
                        BADSTAT()

                        Do While pic(peggie).pb.Top + pic(peggie).pb.Height < pic(pegboardInfo(scan).hasPeg).pb.Top
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(pic(peggie), "down", 1)
                        Loop

                        'play sounds (possibly 2)
                        play.SoundLocation = appPath & "aobj_wafer_collide.wav"
                        play.Load()
                        play.PlaySync()


                        play.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                        play.Load()
                        play.PlaySync()

                        Do While picHand.Top > scanstop_list(scan).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(pic(peggie), "up", 1)

                        Loop

                    End If

                Else    'not holding a peg, nothing to pick up..OK.....empty box

                    If peggie = 0 Then     'not holding a peg, nothing to pick up........BAD.....EMPTY BOX
                        BADSTAT()

                        ' A grab at empty air: 600 minus the shoe height, minus 200 more.
                        robotHand.move_down_until(picBack1.Top - pic(1).pb.Height - 200, setKillCycles)

                        form_hand_close(10)

                        play.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        play.Load()
                        play.PlaySync()

                        form_hand_open(10)
                        robotHand.move_up_until(scanstop_list(scan).y, setKillCycles)

                    Else    'holding a peg...can put it in an empty square......OK.....EMPTY BOX

                        'if here then the square was empty and we have a peg to place
                        Do While pic(peggie).pb.Top + pic(peggie).pb.Height < picBack1.Top      'table top
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(pic(peggie), "down", 1)

                        Loop

                        pegboardInfo(scan).hasPeg = peggie
                        peggie = 0

                        play.SoundLocation = appPath & "aobj_splat.wav"
                        play.Load()
                        play.PlaySync()

                        form_hand_open(slot_position(pegboardInfo(scan).hasPeg))

                        Do While picHand.Top > scanstop_list(scan).y      'move the hand up if a peg then a box...or if a box then move up.
                            robotHand.move_up_amount(1, setKillCycles)
                        Loop


                    End If

                End If


            End If

            'look at box 2 & 3
            If (scan >= 2 And scan <= 3) Then

                'holding a peg
                If peggie > 0 Then

                    'but slot is full...BAD...can't stack
                    If pegboardInfo(scan).hasPeg > 0 Then       'Bad......trying to put a green box onto a green....no stacking the peg boards
                        BADSTAT()


                        'place the peg back into the hole
                        Do While pic(peggie).pb.Top + pic(peggie).pb.Height < pic(pegboardInfo(scan).hasPeg).pb.Top
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(pic(peggie), "down", 1)

                        Loop

                        play.SoundLocation = appPath & "aobj_splat.wav"
                        play.Load()
                        play.PlaySync()

                        play.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                        play.Load()
                        play.PlaySync()


                        'now move the hand upwards
                        Do While picHand.Top > scanstop_list(scan).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(pic(peggie), "up", 1)

                        Loop

                    Else    'holding a peg and empty square......

                        matchCheck = True


                        'if the colors match then drop them into the hole otherwise # #
                        If matchCheck = True Then

                            'if the colors match then after hand is placed at the right height, drop the
                            ' peg otherwise (if wrong color, move peg over and up)


                            If (pic(peggie).color = pegboardInfo(scan).requiredColor) Then

                                Do While pic(peggie).pb.Top < pic_box(scan - 1).pb.Top - pic(peggie).pb.Height
                                    'move down until you are at the top of the target hole)


                                    robotHand.move_down_amount(1, setKillCycles)
                                    move_amount(pic(peggie), "down", 1)

                                Loop


                                form_hand_open(slot_position(peggie))
                                pic(peggie).pb.BringToFront()


                                'bring the pic to smaller picbox level
                                Do While pic(peggie).pb.Top + pic(peggie).pb.Height < pic_box(scan - 1).pb.Top + pic_box(scan - 1).pb.Height - 132
                                    move_amount(pic(peggie), "down", 1)
                                    kill_time(setKillCycles)

                                Loop


                                play.SoundLocation = appPath & "aobj_splat.wav"
                                play.Load()
                                play.PlaySync()

                                play.SoundLocation = appPath & "aobj_say_good_matching.wav"
                                play.Load()
                                play.PlaySync()


                                ' if more then one peg bring in the next one
                                'now check to see if there is a new peg to work with.........
                                counter_pic += 1
                                ' move the conveyer belt until 1 s centered on the screen....ONLY 2 shoes
                                If counter_pic < 3 Then
                                    picBack1.Left = 1
                                    picBack1.Top = 600
                                    If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                                    picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
                                    picBack1.Visible = True

                                    play.SoundLocation = appPath & "aobj_conveyer.wav"
                                    play.Load()
                                    play.PlayLooping()

                                    Do While pic(counter_pic).pb.Left < scanstop_list(1).x + 7
                                        pic(counter_pic).pb.Left = pic(counter_pic).pb.Left + 1
                                        kill_time(setKillCycles)
                                        Application.DoEvents()
                                    Loop

                                    play.Stop()

                                    picBack1.Left = 1
                                    picBack1.Top = 600
                                    If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                                    picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
                                    picBack1.Visible = True

                                    'this adds the queue portion like the other classes.
                                    pegboardInfo(1).hasPeg = counter_pic

                                End If


                                pegboardInfo(scan).hasPeg = peggie
                                peggie = 0

                                'move the hand back to regular level

                                Do While picHand.Top > scanstop_list(scan).y
                                    robotHand.move_up_amount(1, setKillCycles)

                                Loop

                            Else ' colors don't match so don't put the peg in

                                BADSTAT()
                                pic(peggie).pb.BringToFront()

                                Do While pic(peggie).pb.Top + pic(peggie).pb.Height < pic_box(scan - 1).pb.Top - 1
                                    robotHand.move_down_amount(1, setKillCycles)
                                    move_amount(pic(peggie), "down", 1)

                                Loop


                                play.SoundLocation = appPath & "aobj_say_shoes_dont_match.wav"
                                play.Load()
                                play.PlaySync()

                                ' move the hand back up
                                Do While picHand.Top > scanstop_list(scan).y
                                    robotHand.move_up_amount(1, setKillCycles)
                                    move_amount(pic(peggie), "up", 1)

                                Loop

                            End If  'color check

                        End If


                    End If

                Else    'not holding a peg.....can either be empty or a peg hole...

                    If pegboardInfo(scan).hasPeg > 0 Then        'look for peg if occupied
                        peggie = pegboardInfo(scan).hasPeg
                        robotHand.move_down_until(pic(peggie).pb.Top + pic(peggie).YoffSet - robotHand.getYOffSet, setKillCycles)
                        form_hand_close(slot_position(peggie))


                        Do While picHand.Top > scanstop_list(scan).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(pic(peggie), "up", 1)

                        Loop


                        pegboardInfo(scan).hasPeg = 0

                    Else      'nothing to pick up rather then a hourse..BAD...EMPTY BOX
                        ' Unlike at stop 1, the hand does not move. The wrong press only counts
                        ' and is spoken.
                        BADSTAT()

                        play.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        play.Load()
                        play.PlaySync()

                    End If

                End If


            End If

            'see if all the shoes have been placed...then true
            i_end = True
            activityEndTime = Now
            ' Ends once two shoes have been matched. Lifting a shoe back out of a box does not
            ' lower counter_pic.
            If counter_pic < 3 Then
                i_end = False
            End If
            If i_end Then
                Exit Do
            End If
        Loop

        ' Only reached through Exit Do. Esc leaves the sub before this line.
        activityStatus = "Finished the activity"
        write_stats()
        Call Reward_Screen()

    End Sub


End Class
