Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the printer activity. Stops 1 to 3 are the three sheets on the table and stop 4 is the
    ''' printer. The arrays are used from index 1; index 0 is never read. pegboard_info(n).hasPeg
    ''' holds the sheet at stop n, or 0 for none. held_peg holds the sheet in the hand, or 0
    ''' for an empty hand.
    ''' </summary>
    Public Sub Printer_3()
        'in this activity, the user needs to put 3 sheets of paper into the printer

        Dim scan_stops(4) As scanStops 'will hold where to stop the scan
        Dim picture_number As String

        'these are needed to keep track of which pegs to move, and their colors
        Dim printer_filename(4) As String
        Dim paper_filename(3) As String
        Dim close_amount(6) As Integer

        Dim held_peg, vert_location, scan_position As Integer
        Dim number_complete As Integer = 0
        Dim printed_offset As Integer = 20
        Dim movedSomeAmount As Integer

        'arrays to hold the pegboard/peg pictures
        Dim pegboard() As graphic
        Dim peg() As graphic
        Dim pegboard_info() As pegboardInfo

        clearPicBoxes()

        up_pressed = True

        pressed_esc = False 'so we don't get trapped in the scanning loop
        'put the frame in the center of the form
        FrameActivity.Visible = False
        ' The frame is hidden while it moves so it is not redrawn at an in-between spot. Odd
        ' halves are rounded when stored as Integer.
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        Dim player As New System.Media.SoundPlayer
        Me.LabelActivity.Text = "Put the paper into the printer"

        'if it finishes these tasks, it will give a status of 'finished' later
        'for now, is just in beginning stage
        Dim done As Boolean = False

        Dim sheet_row_top As Integer = 375


        'define the location of the pegs on the work surface
        For i = 1 To 4
            scan_stops(i).x = 0
            scan_stops(i).y = 0
            close_amount(i) = 10 'want to close the hand somewhat for grabbing the pegboard
        Next

        'want initial display to be on different background; loads much more quickly
        Me.Show()
        Application.DoEvents()

        'in this activity, want to print 3 papers, so just need three picture boxes
        ReDim pegboard(3)

        'this will hold the printer
        ReDim peg(4)

        ReDim pegboard_info(4)

        'probably want this first thing
        paper_filename(1) = "paper_white_blank.jpg"
        pegboard(1).color = "white"
        pegboard_info(1).hasPeg = 1

        paper_filename(2) = "paper_yellow_blank.jpg"
        pegboard(2).color = "yellow"
        pegboard_info(2).hasPeg = 2

        paper_filename(3) = "paper_blue_blank.jpg"
        pegboard(3).color = "blue"
        pegboard_info(3).hasPeg = 3

        printer_filename(1) = "printer_front.jpg"
        pegboard_info(4).requiredColor = "paper"

        'mix up the order of the paper...
        Randomize()
        Dim random_location As Integer

        Dim mix_up As Boolean = True

        ' Each swap moves a filename and its colour together, so a picture and its colour never
        ' separate. hasPeg stays 1, 2, 3, so only which sheet appears at which stop changes. Int(3
        ' * Rnd() + 1) is always 1 to 3 because Rnd is below 1.
        If mix_up = True Then
            For i = 1 To 3
                random_location = Int((3 * Rnd()) + 1)
                switchStrings(paper_filename(i), paper_filename(random_location))
                switchStrings(pegboard(i).color, pegboard(random_location).color)
            Next
        End If

        'get the 3 sheets of paper to print
        set_file(appPath + paper_filename(1), 1, pegboard(1), 0, 0)
        set_file(appPath + paper_filename(2), 2, pegboard(2), 0, 0)
        set_file(appPath + paper_filename(3), 3, pegboard(3), 0, 0)

        'get the printer image
        set_file(appPath + printer_filename(1), 4, peg(1), 112, 60)

        ' The sheets sit on the row sheet_row_top (375). Putting a sheet down lowers it back to
        ' exactly this row.
        set_location(75, sheet_row_top, pegboard(1).pb)
        set_location(230, sheet_row_top, pegboard(2).pb)
        set_location(385, sheet_row_top, pegboard(3).pb)

        set_location(720, 352, peg(1).pb)

        vert_location = 180 'want them to put them at same level (line 1 of work surface) for this activity


        Hand_Filename = "paper_holder"
        Timer_Hand.Interval = 25
        Dim hand_holder As New hand(3, vert_location, "open", "paper_holder", 74, 20)

        'need to set scan stops
        For i = 1 To 3
            ' This centres the hand over the sheet. For example, a 120-px sheet at Left 75 and an
            ' 80-px hand give 75 + 20 = 95. The Double result is rounded when stored as Integer.
            scan_stops(i).x = pegboard(i).pb.Left + (pegboard(i).pb.Width - Me.picHand.Width) / 2
            scan_stops(i).y = vert_location
        Next
        For i = 4 To 4
            ' The printer stop uses the same centring but sits 10 px further left.
            scan_stops(i).x = peg(i - 3).pb.Left + ((peg(i - 3).pb.Width - Me.picHand.Width) / 2) - 10
            scan_stops(i).y = vert_location
        Next

        For i = 1 To 3
            showGraphic(pegboard(i))
        Next

        For i = 1 To 1
            showGraphic(peg(i))
        Next

        'initialize the settings object so we can write activity information out to a file
        Settings.activityName = currentActivity

        Settings.activityStartTime = Now

        Settings.activityNumPresses = 0

        Settings.activityNumWrong = 0

        Settings.activityStatus = "Did not finish the activity"

        Application.DoEvents()

        'can announce the activity
        player.SoundLocation = appPath + "announce_paper_in_printer.wav"
        player.Load()
        ' PlaySync blocks, so the announcement finishes before the hand moves and the scan sound
        ' starts.
        player.PlaySync()

        'put the hand in first scan stop position
        hand_holder.move_right_until(scan_stops(1).x, Settings.setKillCycles)

        'start at holder 1, though will be overwritten when scanning
        scan_position = 1

        'start the scan sound
        player.SoundLocation = appPath + "aobj_scan_noise.wav"
        player.Load()
        player.Play()

        Do

            'check for up-arrow
            Application.DoEvents()
            ' Esc is only checked once per step, after this returns. It cannot cut short an
            ' animation that is already running.
            wait_for_step()

            'have a chance to cancel the program while it is scanning
            Application.DoEvents()
            ' Esc writes the log with the status still "Did not finish the activity" and skips the
            ' reward screen.
            If pressed_esc = True Then
                Settings.activityEndTime = Now
                'write all of the activity settings out to the log file
                Settings.write_stats()
                Exit Sub
            End If

            ' Only the Enter path counts a press, and only it falls through to the
            ' pick/place/print logic for the current stop. The other path advances the scan.
            If pressed_enter Then

                Settings.activityNumPresses = Settings.activityNumPresses + 1

                'play the enter sound
                player.SoundLocation = appPath + "aobj_enter_pressed.wav"
                player.Load()
                player.Play()

            Else

                ' The stop index wraps from 4 back to 1, so the hand never goes right of the
                ' printer.
                scan_position = scan_position + 1

                'can have 's' scan go back to the beginning too
                If scan_position > 4 Then
                    'reset the scan to the beginning, and have 'tick' noise go while is doing it
                    scan_position = 1

                    'play the "rewinding" sound
                    player.SoundLocation = appPath + "aobj_scan_to_beginning.wav"
                    player.Load()
                    player.PlayLooping()

                    'take 8 seconds for it to go back
                    If held_peg = 0 Then

                        ' The hand goes 4 px past stop 1 to the left. The move-right loop below
                        ' then takes it back onto the stop while the "next" sound plays. The delay
                        ' per pixel is an eighth of normal, so the rewind is quick.
                        hand_holder.move_left_until(scan_stops(scan_position).x - 4, Settings.setKillCycles / 8)

                    Else

                        'move the hand with what it is carrying
                        While picHand.Left > scan_stops(scan_position).x - 4

                            ' When carrying, the hand and the sheet move together one pixel at a
                            ' time at a sixteenth of the normal delay. This keeps the sheet fixed
                            ' to the hand during the rewind.
                            hand_holder.move_left_amount(1, Settings.setKillCycles / 16)

                            'move the pegboard too
                            move_amount(pegboard(held_peg), "left", 1)

                        End While
                    End If

                    player.Stop()

                End If

                player.SoundLocation = appPath + "aobj_hand_next.wav"
                player.Load()
                player.Play()

                While picHand.Left < scan_stops(scan_position).x
                    If held_peg > 0 Then

                        hand_holder.move_right_amount(1, Settings.setKillCycles)

                        'move the pegboard too
                        move_amount(pegboard(held_peg), "right", 1)

                    Else
                        'just move the hand by itself
                        hand_holder.move_right_amount(1, Settings.setKillCycles)


                    End If

                End While

                'start the scan sound
                player.SoundLocation = appPath + "aobj_scan_noise.wav"
                player.Load()
                player.Play()

                ' This skips the action logic, so moving to a stop never picks up or places
                ' anything by itself.
                Continue Do

            End If


            'want to do stuff only if it's at a pegboard, not a printer location
            If scan_position >= 1 And scan_position <= 3 Then


                'they are picking something up
                If pegboard_info(scan_position).hasPeg > 0 Then

                    'if they're not carrying something, they pick it up
                    If held_peg = 0 Then

                        ' The carried sheet is the one recorded at this stop, which need not match
                        ' the stop number after earlier put-downs.
                        held_peg = pegboard_info(scan_position).hasPeg
                        'want the pegs to fit into the hand a certain way
                        hand_holder.move_down_until(pegboard(held_peg).pb.Top + pegboard(held_peg).YoffSet - hand_holder.getYOffSet, Settings.setKillCycles)
                        form_hand_close(close_amount(held_peg))

                        player.SoundLocation = appPath + "aobj_grab_peg.wav"
                        player.Load()
                        player.Play()

                        'return the hand to the top of the table
                        While picHand.Top > scan_stops(scan_position).y

                            hand_holder.move_up_amount(1, Settings.setKillCycles)
                            move_amount(pegboard(held_peg), "up", 1)
                            'no longer collecting from this location
                            pegboard_info(scan_position).hasPeg = 0
                        End While
                    Else

                        ' Pressing Enter at an occupied stop while already carrying counts as a
                        ' mistake. The hand lowers until the carried sheet touches the one below,
                        ' then returns.
                        BADSTAT()

                        'it is already carrying a peg; can't pick up 2 at a time!
                        movedSomeAmount = 0

                        While pegboard(held_peg).pb.Top + pegboard(held_peg).pb.Height < pegboard(pegboard_info(scan_position).hasPeg).pb.Top

                            hand_holder.move_down_amount(1, Settings.setKillCycles)
                            move_amount(pegboard(held_peg), "down", 1)

                            movedSomeAmount = movedSomeAmount + 1
                        End While

                        player.SoundLocation = appPath + "aobj_paper_smoosh.wav"
                        player.Load()
                        player.PlaySync()


                        player.SoundLocation = appPath + "aobj_say_peg_in_way.wav"
                        player.Load()
                        player.PlaySync()

                        'move them back
                        For i = 1 To movedSomeAmount

                            ' The hand rises by exactly the number of pixels it went down, so it
                            ' ends at the same height it started from.
                            hand_holder.move_up_amount(1, Settings.setKillCycles)
                            move_amount(pegboard(held_peg), "up", 1)

                        Next
                    End If

                Else
                    'they are placing something

                    If held_peg = 0 Then

                        'they put something down that was not there
                        BADSTAT()

                        'just update the image even though it was bad
                        hand_holder.move_down_until(picBack1.Top - pegboard(1).pb.Height - 200, Settings.setKillCycles)
                        ' With nothing to place, the hand closes on nothing as feedback and then
                        ' reopens.
                        form_hand_close(10)

                        player.SoundLocation = appPath + "aobj_say_no_pickup.wav"
                        player.Load()
                        player.PlaySync()

                        form_hand_open(10)

                        hand_holder.move_up_until(scan_stops(scan_position).y, Settings.setKillCycles)

                    Else

                        'put the paper back down at its place on the table
                        While pegboard(held_peg).pb.Top < sheet_row_top

                            hand_holder.move_down_amount(1, Settings.setKillCycles)
                            move_amount(pegboard(held_peg), "down", 1)

                        End While

                        ' The stop now records whichever sheet was put down, so sheets can swap
                        ' places on the table.
                        pegboard_info(scan_position).hasPeg = held_peg
                        'now have nothing to carry
                        held_peg = 0

                        player.SoundLocation = appPath + "aobj_paper_smoosh.wav"
                        player.Load()
                        player.PlaySync()

                        form_hand_open(close_amount(pegboard_info(scan_position).hasPeg))

                        While picHand.Top > scan_stops(scan_position).y

                            hand_holder.move_up_amount(1, Settings.setKillCycles)

                        End While

                    End If

                End If

                'end picking up or placing something down logic
            End If

            ' This is the printer stop. Pressing Enter here with an empty hand is always a
            ' mistake, and a printed sheet cannot be picked back up.
            If scan_position >= 4 And scan_position <= 4 Then

                'they have their hand at the printer
                If held_peg > 0 Then

                    form_hand_open(close_amount(held_peg))

                    ' Order matters here. The sheet is raised first and the printer front second,
                    ' so the printer image covers the sheet and it looks like the paper is being
                    ' fed in.
                    pegboard(held_peg).pb.BringToFront()
                    peg(1).pb.BringToFront()

                    player.SoundLocation = appPath + "inkjet.wav"
                    player.Load()
                    player.Play()

                    ' The count goes up before the feed animation. The completion check only runs
                    ' after the whole feed and the hand's return are done.
                    number_complete = number_complete + 1

                    ' This changes the shared interval from 25 to 20 and never sets it back.
                    ' Anything else that uses Timer_Hand afterwards runs at 20.
                    Timer_Hand.Interval = 20
                    ' Each one-pixel step spins on DoEvents until Show_Next_Frame turns true, then
                    ' clears it and stops the timer. Timer_Hand therefore paces the feed, and the
                    ' UI stays responsive while it waits.
                    While (pegboard(held_peg).pb.Top < peg(scan_position - 3).pb.Top)

                        move_amount(pegboard(held_peg), "down", 1)

                        Timer_Hand.Start()
                        While Not Show_Next_Frame
                            Application.DoEvents()
                        End While
                        Show_Next_Frame = False
                        Timer_Hand.Stop()
                    End While

                    'get a random number to display different 'full printed' image
                    Dim random_number As Integer
                    ' 1 to 3 chooses one of three "full printed" pictures for the sheet's colour.
                    random_number = Int((3 * Rnd()) + 1)

                    ' Str puts a leading space before a positive number, so it is trimmed off. For
                    ' example, 2 gives "2", which loads "paper_white_full_2.jpg".
                    picture_number = LTrim(RTrim(Str(random_number)))

                    ' Only "white", "yellow" and "blue" have printed pictures. Any other colour
                    ' keeps the blank image.
                    If pegboard(held_peg).color = "white" Then
                        pegboard(held_peg).pb.Image = Drawing.Image.FromFile(appPath + "paper_white_full_" + picture_number + ".jpg")

                    End If

                    If pegboard(held_peg).color = "yellow" Then
                        pegboard(held_peg).pb.Image = Drawing.Image.FromFile(appPath + "paper_yellow_full_" + picture_number + ".jpg")

                    End If

                    If pegboard(held_peg).color = "blue" Then
                        pegboard(held_peg).pb.Image = Drawing.Image.FromFile(appPath + "paper_blue_full_" + picture_number + ".jpg")

                    End If

                    Application.DoEvents()

                    'keep moving down
                    While (pegboard(held_peg).pb.Top < peg(scan_position - 3).pb.Top + peg(scan_position - 3).pb.Height - printed_offset)

                        move_amount(pegboard(held_peg), "down", 1)

                        kill_time(Settings.setKillCycles)

                        Application.DoEvents()

                    End While

                    ' The inkjet sound was started with Play, which does not block. Stopping it
                    ' here makes the sound last exactly as long as the feed animation.
                    player.Stop()

                    'done printing
                    'adjust the number so the next paper stacks a little lower
                    printed_offset = printed_offset + 7

                    ' This records the last sheet printed at stop 4. The completion test does not
                    ' read it, and stop 4's logic only looks at held_peg.
                    pegboard_info(scan_position).hasPeg = held_peg
                    'no longer carrying the paper
                    held_peg = 0

                    'return the hand to the top of the table
                    While picHand.Top > scan_stops(scan_position).y

                        hand_holder.move_up_amount(1, Settings.setKillCycles)

                    End While

                Else
                    'they are not carrying anything to put in the printer
                    'log a bad status

                    BADSTAT()


                    player.SoundLocation = appPath + "aobj_say_no_pickup.wav"
                    player.Load()
                    player.PlaySync()
                End If

            End If


            ' The end time is overwritten on every pass, so the logged value is the time of the
            ' last action.
            done = True
            'check for completion here

            Settings.activityEndTime = Now

            'for the printer, as long as at least 3 papers have been printed, it is done. Do not enforce the color
            If number_complete < 3 Then done = False


            If done Then
                Exit Do
            End If

        Loop

        'everything is back in place
        Settings.activityStatus = "Finished the activity"

        'write all of the activity settings out to the log file
        Settings.write_stats()
        'show a reward screen
        Reward_Screen()

    End Sub

    ''' <summary>
    ''' Runs the wooden-peg activity. Stops 1 to 3 are pegs on the table and stops 4 to 6 are slots.
    ''' pegboard(1..3) holds the peg pictures and peg(1..3) holds the slot pictures. pegboard_info
    ''' is sized 6 so that both kinds of stop share one hasPeg/requiredColor table.
    ''' </summary>
    Public Sub pegboard_3_wood()

        Dim scan_stops(6) As scanStops 'will hold where to stop the scan

        'these are needed to keep track of which pegs to move, and their colors
        Dim slot_filename(3) As String
        Dim peg_filename(3) As String
        Dim close_amount(6) As Integer

        Dim held_peg, vert_location, scan_position As Integer

        Dim fits_in_hole As Boolean

        'arrays to hold the pegboard/peg pictures
        Dim pegboard() As graphic
        Dim peg() As graphic
        Dim pegboard_info() As pegboardInfo

        clearPicBoxes()

        up_pressed = True

        pressed_esc = False 'so we don't get trapped in the scanning loop
        'put the frame in the center of the form
        FrameActivity.Visible = False
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        Dim player As New System.Media.SoundPlayer
        Me.LabelActivity.Text = "Put the pegs into the slots"

        'if it finishes these tasks, it will give a status of 'finished' later
        'for now, just in beginning stage
        Dim done As Boolean = False
        fits_in_hole = False


        'define the location of the pegs on the work surface
        For i = 1 To 6
            scan_stops(i).x = 0
            scan_stops(i).y = 0
            close_amount(i) = 10 'want to close the hand somewhat for grabbing the pegboard
        Next

        'want initial display to be on different background; loads much more quickly
        Me.Show()
        Application.DoEvents()

        'in this activity, want to display 3 pegs, so just need three picture boxes
        ReDim pegboard(3)

        'this will hold the holes in the pegboard
        ReDim peg(3)

        ReDim pegboard_info(6)

        'probably want this first thing
        peg_filename(1) = "peg_wood.jpg"
        pegboard(1).color = "wood"
        pegboard_info(1).hasPeg = 1


        peg_filename(2) = "peg_wood.jpg"
        pegboard(2).color = "wood"
        pegboard_info(2).hasPeg = 2


        peg_filename(3) = "peg_wood.jpg"
        pegboard(3).color = "wood"
        pegboard_info(3).hasPeg = 3

        'now set up the pegboards (slots the pegs belong in)
        slot_filename(1) = "pegboard_wood.jpg"
        pegboard_info(4).requiredColor = "wood"

        slot_filename(2) = "pegboard_wood.jpg"
        pegboard_info(5).requiredColor = "wood"

        slot_filename(3) = "pegboard_wood.jpg"
        pegboard_info(6).requiredColor = "wood"


        'mix up the order of the pegs...
        Randomize()
        Dim random_location As Integer

        Dim mix_up As Boolean = True

        'mix up the pegs at the holes
        If mix_up = True Then
            For i = 1 To 3
                random_location = Int((3 * Rnd()) + 1)
                switchStrings(peg_filename(i), peg_filename(random_location))
                switchStrings(pegboard(i).color, pegboard(random_location).color)

            Next

        End If

        'mix up the required color slots
        If mix_up = True Then
            ' Each slot's picture and its required colour are swapped together, using index + 3 so
            ' that only slot entries 4 to 6 are touched.
            For i = 1 To 3
                random_location = Int((3 * Rnd()) + 1)
                switchStrings(slot_filename(i), slot_filename(random_location))
                switchStrings(pegboard_info(i + 3).requiredColor, pegboard_info(random_location + 3).requiredColor)

            Next

        End If


        'get the wooden pegs
        set_file(appPath + peg_filename(1), 1, pegboard(1), 0, 0)
        set_file(appPath + peg_filename(2), 2, pegboard(2), 0, 0)
        set_file(appPath + peg_filename(3), 3, pegboard(3), 0, 0)


        'mix it up so they do not all have the same pegboard
        set_file(appPath + slot_filename(1), 4, peg(1), 50, 60)
        set_file(appPath + slot_filename(2), 5, peg(2), 50, 60)
        set_file(appPath + slot_filename(3), 6, peg(3), 50, 60)

        set_location(85, 430, pegboard(1).pb)
        set_location(215, 430, pegboard(2).pb)
        set_location(345, 430, pegboard(3).pb)

        ' The slots sit in one row at top 500, each 1 px right of the one before. This is why
        ' peg(1).pb.Top works as the top of every slot.
        set_location(450, 500, peg(1).pb)
        set_location(peg(1).pb.Left + peg(1).pb.Width + 1, 500, peg(2).pb)
        set_location(peg(2).pb.Left + peg(2).pb.Width + 1, 500, peg(3).pb)

        ' The scan height is set from the slot row. For example, a 60-px peg picture gives 500 -
        ' 60 - 230 = 210.
        vert_location = peg(1).pb.Top - pegboard(1).pb.Height - 230


        Hand_Filename = "hand"
        Timer_Hand.Interval = 25
        Dim hand_holder As New hand(3, vert_location, "open", "hand", 75, 180)


        For i = 1 To 3
            scan_stops(i).x = pegboard(i).pb.Left + pegboard(i).XoffSet - hand_holder.getXOffSet
            scan_stops(i).y = vert_location - hand_holder.getXOffSet
        Next
        For i = 4 To 6
            scan_stops(i).x = peg(i - 3).pb.Left + peg(i - 3).XoffSet - hand_holder.getXOffSet
            scan_stops(i).y = vert_location - hand_holder.getXOffSet
        Next

        For i = 1 To 3
            showGraphic(pegboard(i))
            showGraphic(peg(i))
            'want the peg to show up above the pegboard
            peg(i).pb.BringToFront()
            pegboard(i).pb.BringToFront()
        Next

        'back table
        picBack1.Left = 30
        ' The table starts at the bottom of the peg row. Putting a peg down until its bottom meets
        ' picBack1.Top therefore brings it back to its starting row at top 430.
        picBack1.Top = pegboard(1).pb.Top + pegboard(1).pb.Height
        picBack1.Image = Drawing.Image.FromFile(appPath + "table_for_pegs.jpg")
        picBack1.Visible = True

        'initialize the settings object so we can write activity information out to a file
        Settings.activityName = currentActivity

        Settings.activityStartTime = Now

        Settings.activityNumPresses = 0

        Settings.activityNumWrong = 0

        Settings.activityStatus = "Did not finish the activity"

        Application.DoEvents()

        'can announce the activity
        player.SoundLocation = appPath + "announce_wood_pegs_in_slots.wav"
        player.Load()
        player.PlaySync()

        'move the hand initially to the first scan position
        hand_holder.move_right_until(scan_stops(1).x, Settings.setKillCycles)

        'start at holder 1, though will be overwritten when scanning
        scan_position = 1

        'start the scan sound
        player.SoundLocation = appPath + "aobj_scan_noise.wav"
        player.Load()
        player.Play()

        Do

            'check for up-arrow
            Application.DoEvents()
            wait_for_step()

            'have a chance to cancel the program while it is scanning
            Application.DoEvents()
            If pressed_esc = True Then
                Settings.activityEndTime = Now
                'write all of the activity settings out to the log file
                Settings.write_stats()

                Exit Sub
            End If

            If pressed_enter Then

                Settings.activityNumPresses = Settings.activityNumPresses + 1

                'play the enter sound
                player.SoundLocation = appPath + "aobj_enter_pressed.wav"
                player.Load()
                player.Play()

            Else

                scan_position = scan_position + 1

                'can have 's' scan go back to the beginning too
                If scan_position > 6 Then
                    'reset the scan to the beginning, and have 'tick' noise go while is doing it
                    scan_position = 1

                    'play the "rewinding" sound
                    player.SoundLocation = appPath + "aobj_scan_to_beginning.wav"
                    player.Load()
                    player.PlayLooping()

                    'take 8 seconds for it to go back
                    If held_peg = 0 Then

                        ' Same as the printer rewind, but this one goes 5 px past stop 1 before
                        ' the move-right loop.
                        hand_holder.move_left_until(scan_stops(scan_position).x - 5, Settings.setKillCycles / 8)

                    Else

                        'move the hand with what it is carrying
                        While picHand.Left > scan_stops(scan_position).x - 5

                            hand_holder.move_left_amount(1, Settings.setKillCycles / 16)

                            'move the pegboard too
                            move_amount(pegboard(held_peg), "left", 1)

                        End While
                    End If

                    player.Stop()

                End If

                player.SoundLocation = appPath + "aobj_hand_next.wav"
                player.Load()
                player.Play()

                While picHand.Left < scan_stops(scan_position).x
                    If held_peg > 0 Then

                        hand_holder.move_right_amount(1, Settings.setKillCycles)

                        'move the pegboard too
                        move_amount(pegboard(held_peg), "right", 1)

                    Else
                        'just move the hand by itself
                        hand_holder.move_right_amount(1, Settings.setKillCycles)
                    End If

                End While

                'start the scan sound
                player.SoundLocation = appPath + "aobj_scan_noise.wav"
                player.Load()
                player.Play()

                Continue Do

            End If


            'want to do stuff only if it's at a peg location, not a slot location
            If scan_position >= 1 And scan_position <= 3 Then


                'they are picking something up
                If pegboard_info(scan_position).hasPeg > 0 Then

                    'if they're not carrying something, they pick it up
                    If held_peg = 0 Then

                        held_peg = pegboard_info(scan_position).hasPeg
                        'want the pegs to fit into the hand a certain way
                        hand_holder.move_down_until(pegboard(held_peg).pb.Top + pegboard(held_peg).YoffSet - hand_holder.getYOffSet, Settings.setKillCycles)
                        form_hand_close(close_amount(held_peg))

                        player.SoundLocation = appPath + "aobj_grab_peg.wav"
                        player.Load()
                        player.Play()

                        'return the hand to the top of the table
                        While picHand.Top > scan_stops(scan_position).y

                            hand_holder.move_up_amount(1, Settings.setKillCycles)
                            move_amount(pegboard(held_peg), "up", 1)
                            'no longer collecting from this location
                            pegboard_info(scan_position).hasPeg = 0
                        End While
                    Else

                        BADSTAT()

                        'it is already carrying a peg; can't pick up 2 at a time!
                        While pegboard(held_peg).pb.Top + pegboard(held_peg).pb.Height < pegboard(pegboard_info(scan_position).hasPeg).pb.Top

                            hand_holder.move_down_amount(1, Settings.setKillCycles)
                            move_amount(pegboard(held_peg), "down", 1)

                        End While

                        player.SoundLocation = appPath + "aobj_peg_collide.wav"
                        player.Load()
                        player.PlaySync()

                        player.SoundLocation = appPath + "aobj_say_peg_in_way.wav"
                        player.Load()
                        player.PlaySync()

                        'move them back
                        While picHand.Top > scan_stops(scan_position).y

                            ' The hand rises back to the scan height instead of counting pixels as
                            ' the printer version does.
                            hand_holder.move_up_amount(1, Settings.setKillCycles)
                            move_amount(pegboard(held_peg), "up", 1)

                        End While
                    End If

                Else
                    'they are placing something

                    If held_peg = 0 Then

                        'they put something down that was not there
                        BADSTAT()

                        'just update the image even though it was bad
                        hand_holder.move_down_until(picBack1.Top - pegboard(1).pb.Height - 200, Settings.setKillCycles)
                        form_hand_close(10)

                        player.SoundLocation = appPath + "aobj_say_no_pickup.wav"
                        player.Load()
                        player.PlaySync()

                        form_hand_open(10)

                        hand_holder.move_up_until(scan_stops(scan_position).y, Settings.setKillCycles)

                    Else

                        'move down to the table
                        While pegboard(held_peg).pb.Top + pegboard(held_peg).pb.Height < picBack1.Top

                            hand_holder.move_down_amount(1, Settings.setKillCycles)

                            'move the peg down too
                            move_amount(pegboard(held_peg), "down", 1)

                        End While

                        'no longer carrying a peg
                        pegboard_info(scan_position).hasPeg = held_peg
                        'now have no pegs to collect
                        held_peg = 0

                        player.SoundLocation = appPath + "aobj_peg_down_light.wav"
                        player.Load()
                        player.PlaySync()

                        form_hand_open(close_amount(pegboard_info(scan_position).hasPeg))
                        While picHand.Top > scan_stops(scan_position).y

                            hand_holder.move_up_amount(1, Settings.setKillCycles)

                        End While

                    End If

                End If

                'end picking up or placing something down logic
            End If


            'if they are at one of the slots, put the peg in or pick it up
            If scan_position >= 4 And scan_position <= 6 Then


                'they are carrying a peg
                If held_peg > 0 Then

                    ' Placing onto a filled slot counts as a mistake. The carried peg is lowered
                    ' until it touches the peg already in the slot.
                    If pegboard_info(scan_position).hasPeg > 0 Then

                        'the slot already has a peg in it
                        BADSTAT()

                        While pegboard(held_peg).pb.Top + pegboard(held_peg).pb.Height < pegboard(pegboard_info(scan_position).hasPeg).pb.Top

                            hand_holder.move_down_amount(1, Settings.setKillCycles)

                            'move the peg down too
                            move_amount(pegboard(held_peg), "down", 1)

                        End While

                        player.SoundLocation = appPath + "aobj_peg_collide.wav"
                        player.Load()
                        player.PlaySync()

                        player.SoundLocation = appPath + "aobj_say_peg_in_way.wav"
                        player.Load()
                        player.PlaySync()

                        'move them back
                        While picHand.Top > scan_stops(scan_position).y
                            hand_holder.move_up_amount(1, Settings.setKillCycles)
                            move_amount(pegboard(held_peg), "up", 1)

                        End While

                    Else


                        ' This is always True, so the colour test below is the only thing that
                        ' decides.
                        fits_in_hole = True

                        If fits_in_hole Then

                            ' Every peg colour and every slot requiredColor in this activity is
                            ' "wood", so this test passes for any peg and slot pair.
                            If pegboard(held_peg).color <> pegboard_info(scan_position).requiredColor Then

                                'peg in hand does not match the slot
                                BADSTAT()

                                'bring the collected peg to the top so the user can see it does not fit into the hole
                                pegboard(held_peg).pb.BringToFront()

                                'moving down
                                While pegboard(held_peg).pb.Top + pegboard(held_peg).pb.Height < peg(1).pb.Top + 40

                                    ' On a mismatch, the peg goes down until its bottom is 40 px
                                    ' below the slot row, showing that it does not fit.
                                    hand_holder.move_down_amount(1, Settings.setKillCycles)

                                    move_amount(pegboard(held_peg), "down", 1)

                                End While

                                player.SoundLocation = appPath + "aobj_say_colors_dont_match.wav"
                                player.Load()
                                player.PlaySync()

                                'move them back
                                While picHand.Top > scan_stops(scan_position).y
                                    hand_holder.move_up_amount(1, Settings.setKillCycles)
                                    move_amount(pegboard(held_peg), "up", 1)

                                End While

                            Else

                                'this is where it is the correct color

                                'get the peg into the hole

                                'move them down, then open the hand
                                While pegboard(held_peg).pb.Top < peg(scan_position - 3).pb.Top - pegboard(held_peg).pb.Height

                                    ' The peg is lowered until its bottom touches the slot's top.
                                    ' Only then does the hand open.
                                    hand_holder.move_down_amount(1, Settings.setKillCycles)

                                    move_amount(pegboard(held_peg), "down", 1)

                                End While


                                'open the hand so the peg can drop
                                form_hand_open(close_amount(held_peg))

                                ' The peg is raised so that it stays visible over the slot while
                                ' it drops.
                                pegboard(held_peg).pb.BringToFront()

                                'have it "smoosh in" to work surface
                                While pegboard(held_peg).pb.Top < peg(scan_position - 3).pb.Top - peg(scan_position - 3).YoffSet

                                    ' The peg then falls by itself to the slot's top minus the
                                    ' slot's YoffSet, with kill_time pacing each pixel.
                                    move_amount(pegboard(held_peg), "down", 1)

                                    kill_time(Settings.setKillCycles)

                                End While

                                player.SoundLocation = appPath + "aobj_drop_peg.wav"
                                player.Load()
                                player.PlaySync()

                                'after it smooshes - then say that it was correct
                                player.SoundLocation = appPath + "aobj_say_very_good.wav"
                                player.Load()
                                player.PlaySync()

                                'put it in the slot
                                pegboard_info(scan_position).hasPeg = held_peg
                                'no longer carrying the peg
                                held_peg = 0

                                'return the hand to the top of the table
                                While picHand.Top > scan_stops(scan_position).y

                                    hand_holder.move_up_amount(1, Settings.setKillCycles)

                                End While

                            End If

                        End If

                    End If

                Else
                    'if NOT carrying peg

                    If pegboard_info(scan_position).hasPeg > 0 Then
                        'if socket has peg, pick it up

                        held_peg = pegboard_info(scan_position).hasPeg
                        ' An empty hand can take a peg back out of a filled slot. This is not a
                        ' mistake, and the slot becomes empty again.
                        hand_holder.move_down_until(pegboard(held_peg).pb.Top + pegboard(held_peg).YoffSet - hand_holder.getYOffSet, Settings.setKillCycles)
                        form_hand_close(close_amount(held_peg))

                        'move the peg back up to the top of the table
                        While picHand.Top > scan_stops(scan_position).y

                            hand_holder.move_up_amount(1, Settings.setKillCycles)
                            move_amount(pegboard(held_peg), "up", 1)

                        End While

                        'now they have a socket without anything in it
                        pegboard_info(scan_position).hasPeg = 0

                    Else
                        'nothing to pick up here
                        BADSTAT()

                        ' The hand goes down until its bottom reaches the slot row, then closes on
                        ' nothing.
                        Do While picHand.Top + hand_holder.getheight < peg(1).pb.Top

                            hand_holder.move_down_amount(1, Settings.setKillCycles)

                        Loop
                        form_hand_close(10)


                        player.SoundLocation = appPath + "aobj_say_no_pickup.wav"
                        player.Load()
                        player.PlaySync()

                        form_hand_open(10)

                        'return the hand to the top of the table
                        While picHand.Top > scan_stops(scan_position).y

                            hand_holder.move_up_amount(1, Settings.setKillCycles)

                        End While

                    End If

                End If

            End If


            done = True
            'check for completion here

            'everyone in (as recorded internally in pegboard_info)?
            Settings.activityEndTime = Now

            ' A peg can only enter an empty slot, and each slot stores that peg's index. All three
            ' slots being non-zero therefore means all three pegs are in.
            For i = 4 To 6

                'peg is done as long as it is in the slot
                If pegboard_info(i).hasPeg = 0 Then
                    done = False
                End If

            Next

            If done Then
                Exit Do
            End If


        Loop

        'everyone in finished stage
        Settings.activityStatus = "Finished the activity"

        'write all of the activity settings out to the log file
        Settings.write_stats()
        'show a reward screen
        Reward_Screen()

    End Sub

End Class
