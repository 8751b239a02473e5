' Runs two switch-scanning activities in which a robot hand moves one stop at a time through
' wait_for_step, acts on Enter, and carries pieces fed along a conveyer. In the first, six
' shuffled wafers are packed into a box; in the second, four shuffled pencils must be sharpened
' before going into a holder. Each Sub lays out its graphics, slides one piece to the pickup stop,
' then loops until every piece is placed. Inside the loop, numPegs counts pieces fed, curPeg is
' the index of the carried piece (0 when the hand is empty), and pegBoard(n).hasPeg records the
' piece at stop n.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Wafer activity. Stop 1 is the conveyer pickup and stops 2 to 7 are six slots over the box.
    ''' Any empty slot takes any wafer, and a wafer placed in a slot is never moved again. The Sub
    ''' ends once the sixth wafer is in the box, or at once on Esc.
    ''' </summary>
    Sub wafers_3() 'ACTIVITY 3
        'Status variables:
        '-----------------
        Dim curPeg As Integer
        Dim passThrough(6) As Integer
        Dim frozen As Boolean
        Dim ypixel As Integer
        ' Indexed from 1 to 7. Each entry holds the x and y that the hand lines up with at that
        ' stop.
        Dim scanMarker(7) As scanStops
        Dim step_num As Integer
        Dim sayToScan As Boolean
        Dim scanExpireCount As Integer
        Dim WAFERS() As Form1.graphic
        Dim PEGBOARDGFX() As Form1.graphic
        Dim peg() As pegInfo
        Dim pegBoard() As pegboardInfo
        Dim pegBoardFiles(6) As String
        Dim pegBoardBoxFiles(1) As String
        Dim numPegs As Integer, requireReset As Boolean
        Dim shufflePieces As Boolean
        Dim currentGFX As Integer

        numPegs = 0 : clearPicBoxes()
        up_pressed = True : pressed_esc = False
        ' Centres the activity frame on the form. For example, a 1024-wide form and a 400-wide
        ' frame give Left = 312.
        FrameActivity.Visible = False : FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2 : FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2 : FrameActivity.Visible = True

        Dim player As New System.Media.SoundPlayer

        LabelActivity.Text = "Put the wafers into the box"
        shufflePieces = False
        sayToScan = False
        frozen = False
        requireReset = False
        scanExpireCount = 500

        ' Zeroes every stop first. The real positions are set further down, once the box graphic
        ' has been placed and its Left is known.
        For step_num = 1 To 7
            scanMarker(step_num).x = 0 : scanMarker(step_num).y = 0
        Next step_num

        ' Shows the form and processes pending messages so it paints before the setup below runs.
        Me.Show() : System.Windows.Forms.Application.DoEvents()
        ' WAFERS(6) gives slots 0 to 6 for six wafers. pegBoard(7) gives one entry per stop.
        ReDim WAFERS(6) : ReDim PEGBOARDGFX(1) : ReDim peg(6) : ReDim pegBoard(7)

        '**WAFERS**
        pegBoardFiles(1) = "wafer_vanilla.jpg" : WAFERS(1).color = "wafer" : pegBoardFiles(2) = "wafer_chocolate.jpg" : WAFERS(2).color = "wafer"
        ' Each flavour appears twice. Every wafer carries the same colour tag, so where a wafer
        ' may go never depends on its flavour.
        pegBoardFiles(3) = "wafer_strawberry.jpg" : WAFERS(3).color = "wafer" : pegBoardFiles(4) = "wafer_vanilla.jpg" : WAFERS(4).color = "wafer"
        pegBoardFiles(5) = "wafer_chocolate.jpg" : WAFERS(5).color = "wafer" : pegBoardFiles(6) = "wafer_strawberry.jpg" : WAFERS(6).color = "wafer"
        ' pegBoardBoxFiles(1) names only the box bottom image; the box top image is loaded
        ' separately into picBack2 below.
        pegBoard(1).hasPeg = 0 : pegBoardBoxFiles(1) = "wafer_box_bottom.jpg" : pegBoard(1).requiredColor = "wafer"

        ' Seeds Rnd from the system timer so the shuffle order differs from run to run.
        Randomize()
        picBack1.Left = 1 : picBack1.Top = 600
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True

        'Safe randomization of wafers.

        shufflePieces = True
        ' For each index x from 1 to 6, the filename and colour arrays are both handed the same
        ' (x, y) pair, so a file and its tag travel together. When y equals x, the entry is passed
        ' with itself.
        If shufflePieces Then ' Move the order of the pegboard pieces for change.
            For x = 1 To 6
                Dim y As Integer
                ' Rnd returns a value in [0, 1), so this gives 1 to 6. For example, Rnd = 0.5
                ' gives Int(4) = 4, and Rnd = 0.99 gives Int(6.94) = 6.
                y = Int((6 * Rnd()) + 1)
                switchStrings(pegBoardFiles(x), pegBoardFiles(y))
                switchStrings(WAFERS(x).color, WAFERS(y).color)
            Next x
        End If

        For x = 1 To 6
            set_file(appPath & pegBoardFiles(x), x, WAFERS(x), 0, 0)
            ' Every wafer starts at x = -86, left of the form's edge, with its bottom one pixel
            ' above the conveyer top (picBack1.Top is 600). All six wait stacked there until each
            ' is slid in by the feed loops.
            set_location(-86, picBack1.Top - WAFERS(x).pb.Height - 1, WAFERS(x).pb)
        Next x

        set_file(appPath & pegBoardBoxFiles(1), 7, PEGBOARDGFX(1), 205, 60)
        ' The box bottom sits at x 500 with its lower edge at y 665.
        set_location(500, 665 - PEGBOARDGFX(1).pb.Height, PEGBOARDGFX(1).pb)
        picBack2.Image = System.Drawing.Image.FromFile(appPath & "wafer_box_top.jpg")
        picBack2.Size = picBack2.Image.Size 'Mono sizes an AutoSize box only while it is visible
        ' The box top is stacked directly on the box bottom and shares its left edge, so the two
        ' images read as one open box.
        picBack2.Left = PEGBOARDGFX(1).pb.Left : picBack2.Top = PEGBOARDGFX(1).pb.Top - picBack2.Height
        picBack2.Visible = True

        ypixel = 50
        Hand_Filename = "hand"
        Timer_Hand.Interval = 25
        ' ypixel is the row the hand travels along between stops. Every scanMarker y below uses
        ' it, and every lift loop raises the hand back to it.
        Dim robotHand As New hand(3, ypixel, "open", "hand", 75, 180)

        For step_num = 1 To 1
            scanMarker(step_num).x = 150 : scanMarker(step_num).y = ypixel
        Next step_num
        ' Slots are spaced 45 px apart from the box's left edge. With the box at Left 500 this
        ' gives x 505 for stop 2 up to x 730 for stop 7, and each slot starts empty.
        For step_num = 2 To 7 : scanMarker(step_num).x = PEGBOARDGFX(1).pb.Left - 85 + (step_num * 45) : scanMarker(step_num).y = ypixel : pegBoard(step_num).hasPeg = 0 : Next step_num

        For currentGFX = 1 To 6 : showGraphic(WAFERS(currentGFX)) : Next currentGFX : showGraphic(PEGBOARDGFX(1))

        activityName = currentActivity
        ' These statistics are reset here. The Esc exit returns before the finish lines, so
        ' "Finished the activity" is written only when every wafer has been placed.
        activityStartTime = Now() : activityNumPresses = 0 : activityNumWrong = 0 : activityStatus = "Did not finish the activity"
        System.Windows.Forms.Application.DoEvents()

        'Change announcement Wafers
        player.SoundLocation = appPath & "announce_wafers.wav" : player.Load() : player.PlaySync()

        ' Markers are always reduced by robotHand.getXOffSet() when compared with picHand.Left.
        ' Any new stop or alignment check must subtract the same offset, or the hand will stop at
        ' a different point.
        robotHand.move_right_until(scanMarker(1).x - robotHand.getXOffSet(), setKillCycles) : step_num = 1 'Move to starting position; fix the offset)
        player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()
        'Start conveyer
        numPegs = numPegs + 1
        picBack1.Left = 1 : picBack1.Top = 600
        ' Disposes the previous roller image before the replacement is loaded from file.
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True

        ' PlayLooping repeats the conveyer sound until player.Stop() runs, once the wafer reaches
        ' stop 1.
        player.SoundLocation = appPath & "aobj_conveyer.wav" : player.Load() : player.PlayLooping()

        ' Slides the wafer right by 1 px per pass, with a kill_time delay between passes. From x
        ' -86 to the stop at 150 this takes 236 passes. DoEvents lets each move repaint.
        While (WAFERS(numPegs).pb.Left < scanMarker(1).x)            'Move the first peg on the conveyer belt
            WAFERS(numPegs).pb.Left = WAFERS(numPegs).pb.Left + 1
            kill_time(setKillCycles)
            System.Windows.Forms.Application.DoEvents()
        End While
        player.Stop()
        picBack1.Left = 1 : picBack1.Top = 600
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        ' The inactive roller image shows that the belt has stopped while a wafer waits to be
        ' picked up.
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
        picBack1.Visible = True

        ' pegBoard(n).hasPeg holds the WAFERS index of the wafer at stop n. 0 means the stop is
        ' empty.
        pegBoard(1).hasPeg = numPegs                 'There is a piege sitting on a scan stop and can be picked up.

        ' Each pass handles one input from wait_for_step. Esc ends the Sub, Enter acts at the
        ' current stop, and any other return advances the hand one stop.
        While True
            System.Windows.Forms.Application.DoEvents()
            wait_for_step()
            System.Windows.Forms.Application.DoEvents()
            ' Stores the end time and writes stats, then leaves without the reward screen.
            If pressed_esc Then Settings.activityEndTime = Now() : write_stats() : Exit Sub
            ' The GoTo skips the step advance, so the action happens at the stop the hand is
            ' already over.
            If pressed_enter Then activityNumPresses = activityNumPresses + 1 : player.SoundLocation = appPath & "aobj_enter_pressed.wav" : player.Load() : player.Play() : GoTo DONEWITHSTEP
            step_num = step_num + 1
            ' Past stop 7 the scan wraps to stop 1, and the hand travels back left with the
            ' looping return sound. Afterwards the move-right loop finds the hand already aligned
            ' and does not move it.
            If step_num > 7 Then
                step_num = 1 : player.SoundLocation = appPath & "aobj_scan_to_beginning.wav" : player.Load() : player.PlayLooping()
                If curPeg = 0 Then
                    ' With an empty hand, the return uses an eighth of the normal delay. When
                    ' carrying, the hand and wafer move together 1 px at a time with a sixteenth
                    ' of the delay, so going back is faster than stepping right.
                    robotHand.move_left_until(scanMarker(step_num).x - robotHand.getXOffSet(), setKillCycles / 8)
                Else
                    While picHand.Left > scanMarker(step_num).x - robotHand.getXOffSet()
                        robotHand.move_left_amount(1, setKillCycles / 16)
                        move_amount(WAFERS(curPeg), "left", 1)
                    End While
                End If
                player.Stop()
            End If
            player.SoundLocation = appPath & "aobj_hand_next.wav" : player.Load() : player.Play()
            While (picHand.Left < scanMarker(step_num).x - robotHand.getXOffSet())
                ' In a single-line If, both statements after Then belong to the Then part, so a
                ' carried wafer moves right in step with the hand.
                If curPeg > 0 Then robotHand.move_right_amount(1, setKillCycles) : move_amount(WAFERS(curPeg), "right", 1) Else robotHand.move_right_amount(1, setKillCycles)
            End While
            player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()
            ' Skips the action block; it is reached only through the Enter GoTo.
            Continue While
DONEWITHSTEP:
            ' Stop 1 has four cases. Hand empty with a wafer on the belt: pick it up. Carrying
            ' with a wafer on the belt: bump it. Hand empty with an empty belt: close on nothing.
            ' Carrying with an empty belt: put the wafer back on the belt.
            If step_num >= 1 And step_num <= 1 Then
                If pegBoard(step_num).hasPeg > 0 Then
                    If curPeg = 0 Then  'Pick up a peg
                        ' Only WAFERS(numPegs) can be on the belt, so that index is the one picked
                        ' up.
                        curPeg = numPegs
                        ' Lowers the hand to the wafer's top plus its YoffSet, less the hand's own
                        ' Y offset, so the grip closes level with the wafer.
                        robotHand.move_down_until((WAFERS(curPeg).pb.Top + WAFERS(curPeg).YoffSet) - robotHand.getYOffSet(), setKillCycles)
                        form_hand_close(10)
                        player.SoundLocation = appPath & "aobj_grab_peg.wav"
                        player.Load() : player.Play()
                        While picHand.Top > scanMarker(step_num).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(WAFERS(curPeg), "up", 1) : pegBoard(step_num).hasPeg = 0
                        End While
                    Else    'Move the peg out of the way
                        ' The hand already holds a wafer and another sits on the belt. The held
                        ' wafer is lowered until its bottom meets the belt wafer's top, then
                        ' lifted back, and no state changes.
                        BADSTAT()
                        While (WAFERS(curPeg).pb.Top + WAFERS(curPeg).pb.Height < WAFERS(pegBoard(step_num).hasPeg).pb.Top)
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(WAFERS(curPeg), "down", 1)
                        End While
                        player.SoundLocation = appPath & "aobj_wafer_collide.wav" : player.Load() : player.PlaySync()
                        player.SoundLocation = appPath & "aobj_say_peg_in_way.wav" : player.Load() : player.PlaySync()
                        While picHand.Top > scanMarker(step_num).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(WAFERS(curPeg), "up", 1)
                        End While
                    End If
                Else
                    If curPeg = 0 Then
                        BADSTAT()
                        ' Lowers the hand to a point 200 px above where a resting wafer's top
                        ' would be, then closes and reopens it on nothing.
                        robotHand.move_down_until(picBack1.Top - WAFERS(1).pb.Height - 200, setKillCycles)
                        form_hand_close(10)
                        player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                        Form_Hand_Open(10)
                        robotHand.move_up_until(scanMarker(step_num).y, setKillCycles)
                    Else
                        ' Puts the held wafer back by lowering it until its bottom meets the belt
                        ' top. Only WAFERS(numPegs) is ever on the belt, so curPeg here equals
                        ' numPegs, and recording it lets a later Enter pick it up again.
                        While (WAFERS(curPeg).pb.Top + WAFERS(curPeg).pb.Height < picBack1.Top)
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(WAFERS(curPeg), "down", 1)
                        End While
                        pegBoard(step_num).hasPeg = curPeg : curPeg = 0
                        player.SoundLocation = appPath & "aobj_wafer_collide.wav" : player.Load() : player.PlaySync()
                        form_hand_open(10)
                        While picHand.Top > scanMarker(step_num).y
                            robotHand.move_up_amount(1, setKillCycles)
                        End While
                    End If
                End If
            End If
            ' At a slot, a carried wafer is either bumped against an occupied slot or dropped into
            ' an empty one. With an empty hand, only a spoken message plays.
            If step_num >= 2 And step_num <= 7 Then 'Deposit pegs in the pegboard
                If curPeg > 0 Then
                    If pegBoard(step_num).hasPeg > 0 Then
                        ' The held wafer is lowered until its bottom touches the wafer already in
                        ' the slot, then lifted back with the hand still closed.
                        BADSTAT()
                        While (WAFERS(curPeg).pb.Top + WAFERS(curPeg).pb.Height < WAFERS(pegBoard(step_num).hasPeg).pb.Top)
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(WAFERS(curPeg), "down", 1)
                        End While
                        player.SoundLocation = appPath & "aobj_wafer_collide.wav" : player.Load() : player.PlaySync()
                        player.SoundLocation = appPath & "aobj_say_peg_in_way.wav" : player.Load() : player.PlaySync()
                        While picHand.Top > scanMarker(step_num).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(WAFERS(curPeg), "up", 1)
                        End While
                    Else
                        'Drop the peg into the appropriate place
                        frozen = True
                        ' frozen was just set to True, so this block runs on every drop.
                        If frozen Then
                            ' Sends the box top behind the other controls so that the wafer
                            ' descending past it is drawn in front.
                            picBack2.SendToBack()
                            ' Lowers hand and wafer together until the wafer's bottom reaches the
                            ' box bottom's top edge.
                            While WAFERS(curPeg).pb.Top < PEGBOARDGFX(1).pb.Top - WAFERS(curPeg).pb.Height
                                robotHand.move_down_amount(1, setKillCycles)
                                move_amount(WAFERS(curPeg), "down", 1)
                            End While
                            ' Opens the hand before the fall, so the next loop moves only the
                            ' wafer while the hand stays in place.
                            Form_Hand_Open(10)
                            ' The last control brought to front is drawn on top. The box bottom
                            ' therefore covers the wafer, which looks as if it is inside the box.
                            WAFERS(curPeg).pb.BringToFront() : PEGBOARDGFX(1).pb.BringToFront()
                            ' The wafer falls until its bottom is 60 px above the box bottom's
                            ' lower edge.
                            While (WAFERS(curPeg).pb.Top + WAFERS(curPeg).pb.Height < PEGBOARDGFX(1).pb.Top + PEGBOARDGFX(1).pb.Height - 60)
                                move_amount(WAFERS(curPeg), "down", 1)
                                kill_time(setKillCycles)
                            End While
                            player.SoundLocation = appPath & "aobj_crayon_drop.wav" : player.Load() : player.PlaySync()
                            player.SoundLocation = appPath & "aobj_say_very_good.wav" : player.Load() : player.PlaySync()
                            ' Marks the slot as filled and advances numPegs to the next wafer. For
                            ' example, after the first drop numPegs goes from 1 to 2 and WAFERS(2)
                            ' is fed.
                            pegBoard(step_num).hasPeg = curPeg : numPegs = numPegs + 1

                            ' WAFERS only has wafers 1 to 6. After the sixth one is placed,
                            ' numPegs is 7 and no new wafer is fed.
                            If numPegs < 7 Then
                                picBack1.Left = 1 : picBack1.Top = 600
                                picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
                                picBack1.Visible = True
                                player.SoundLocation = appPath & "aobj_conveyer.wav" : player.Load() : player.PlayLooping()
                                ' **Speed of peg on conveyer: 1 pixel per cycle
                                While (WAFERS(numPegs).pb.Left < scanMarker(1).x)            'Move the first peg on the conveyer belt
                                    WAFERS(numPegs).pb.Left = WAFERS(numPegs).pb.Left + 1
                                    kill_time(setKillCycles)
                                    System.Windows.Forms.Application.DoEvents()
                                End While
                                player.Stop()
                                picBack1.Left = 1 : picBack1.Top = 600
                                picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
                                picBack1.Visible = True
                                ' Marks the newly fed wafer as waiting at stop 1 so an Enter there
                                ' can take it.
                                pegBoard(1).hasPeg = numPegs : curPeg = 0
                            End If

                            ' curPeg must be 0 even when no wafer is fed, so the empty-hand
                            ' branches apply from here on.
                            curPeg = 0
                            While picHand.Top > scanMarker(step_num).y
                                robotHand.move_up_amount(1, setKillCycles)
                            End While
                        End If
                    End If
                Else
                    ' Neither message here is preceded by BADSTAT, unlike the bumps and empty
                    ' grabs.
                    If pegBoard(step_num).hasPeg > 0 Then
                        player.SoundLocation = appPath & "aobj_say_cant_pickup_wafer.wav" : player.Load() : player.PlaySync()
                    Else
                        player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                    End If
                End If
            End If

            ' Evaluated after every scan step and every action. activityEndTime therefore ends up
            ' holding the time of the last pass.
            requireReset = True
            activityEndTime = Now()

            ' numPegs becomes 1 at the first feed and rises by one per placement, so it reaches 7
            ' after the sixth wafer. That ends the loop.
            If numPegs < 7 Then requireReset = False
            If requireReset Then Exit While 'Stop scanning.
            'End of scan loop.
        End While

        Settings.activityStatus = "Finished the activity"
        Settings.write_stats()
        Reward_Screen()
    End Sub

    ''' <summary>
    ''' Pencil activity. Stop 1 is the conveyer pickup, stop 2 the sharpener and stop 3 the holder.
    ''' A carried pencil must be sharpened exactly once at stop 2 before the holder takes it, and
    ''' the Sub ends after four pencils are in the holder.
    ''' </summary>
    Sub pencil_4() 'ACTIVITY 4
        'Status variables:
        '-----------------
        Dim curPeg As Integer
        Dim passThrough(6) As Integer
        Dim frozen As Boolean
        Dim ypixel As Integer
        ' Indexed from 1 to 3. Stop 3's x is shifted after each deposit.
        Dim scanMarker(3) As scanStops
        Dim step_num As Integer
        Dim sayToScan As Boolean
        Dim scanExpireCount As Integer
        Dim PENCILS() As Form1.graphic
        Dim PEGBOARDGFX() As Form1.graphic
        Dim peg() As pegInfo
        Dim pegBoard() As pegboardInfo
        Dim pegBoardFiles(6) As String
        Dim pegBoardBoxFiles(1) As String
        Dim numPegs As Integer, requireReset As Boolean
        ' sharpened belongs to the single pencil in play. It is set when that pencil is sharpened
        ' and cleared when it is deposited.
        Dim shufflePieces, sharpened As Boolean
        Dim currentGFX As Integer

        numPegs = 0 : clearPicBoxes()
        up_pressed = True : pressed_esc = False
        FrameActivity.Visible = False : FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2 : FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2 : FrameActivity.Visible = True

        Dim player As New System.Media.SoundPlayer

        LabelActivity.Text = "Sharpen the pencils and put them into the pencil holder"
        shufflePieces = False
        sayToScan = False
        frozen = False
        requireReset = False
        scanExpireCount = 500

        For step_num = 1 To 3
            scanMarker(step_num).x = 0 : scanMarker(step_num).y = 0
        Next step_num

        Me.Show() : System.Windows.Forms.Application.DoEvents()
        ' PENCILS and pegBoard are used from index 1: four pencils and three stops.
        ReDim PENCILS(4) : ReDim PEGBOARDGFX(1) : ReDim peg(4) : ReDim pegBoard(3)

        '**PENCILS**
        pegBoardFiles(1) = "pencil_blue_before.jpg" : PENCILS(1).color = "blue" : pegBoardFiles(2) = "pencil_red_before.jpg" : PENCILS(2).color = "red"
        ' Unlike the wafers, each pencil has its own colour, and that colour later builds the
        ' "after" image file name.
        pegBoardFiles(3) = "pencil_purple_before.jpg" : PENCILS(3).color = "purple" : pegBoardFiles(4) = "pencil_green_before.jpg" : PENCILS(4).color = "green"
        ' pegBoardBoxFiles(1) is the sharpener image. The holder is a separate picture, held in
        ' picBack2.
        pegBoard(1).hasPeg = 0 : pegBoardBoxFiles(1) = "pencil_sharpener.jpg" : pegBoard(1).requiredColor = "sharpener"

        Randomize()
        picBack1.Left = 1 : picBack1.Top = 600
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True

        'Safe randomization of pencils.

        shufflePieces = True
        If shufflePieces Then ' Move the order of the pegboard pieces for change.
            For x = 1 To 4
                Dim y As Integer
                ' Gives 1 to 4 from Rnd's range [0, 1). For example, Rnd = 0.99 gives Int(4.96) =
                ' 4.
                y = Int((4 * Rnd()) + 1)
                switchStrings(pegBoardFiles(x), pegBoardFiles(y))
                switchStrings(PENCILS(x).color, PENCILS(y).color)
            Next x
        End If

        For x = 1 To 4
            set_file(appPath & pegBoardFiles(x), x, PENCILS(x), 0, 0)
            ' Pencils start at x -32, left of the form, resting one pixel above the conveyer.
            set_location(-32, picBack1.Top - PENCILS(x).pb.Height - 1, PENCILS(x).pb)
        Next x

        set_file(appPath & pegBoardBoxFiles(1), 5, PEGBOARDGFX(1), 205, 60)
        ' The sharpener sits at x 430 with its lower edge at y 665.
        set_location(430, 665 - PEGBOARDGFX(1).pb.Height, PEGBOARDGFX(1).pb)
        picBack2.Image = System.Drawing.Image.FromFile(appPath & "pencil_holder.jpg")
        picBack2.Size = picBack2.Image.Size 'Mono sizes an AutoSize box only while it is visible
        ' The holder is placed on its own at x 680, with its lower edge also at y 665.
        picBack2.Left = 680 : picBack2.Top = 665 - picBack2.Height
        picBack2.Visible = True

        ypixel = 25
        Hand_Filename = "hand_narrow"
        Timer_Hand.Interval = 25
        Dim robotHand As New hand(3, ypixel, "open", "hand_narrow", 90, 173)

        For step_num = 1 To 1
            scanMarker(step_num).x = 150 : scanMarker(step_num).y = ypixel
        Next step_num
        ' Stop 2 is 58 px into the sharpener, which is x 488 with the sharpener at Left 430.
        For step_num = 2 To 2 : scanMarker(step_num).x = PEGBOARDGFX(1).pb.Left + 58 : scanMarker(step_num).y = ypixel : pegBoard(step_num).hasPeg = 0 : Next step_num
        ' Stop 3 starts 150 px into the holder, at x 830. It moves 38 px left after each deposit.
        For step_num = 3 To 3 : scanMarker(step_num).x = picBack2.Left + 150 : scanMarker(step_num).y = ypixel : pegBoard(step_num).hasPeg = 0 : Next step_num

        For currentGFX = 1 To 4 : showGraphic(PENCILS(currentGFX)) : Next currentGFX : showGraphic(PEGBOARDGFX(1))

        activityName = currentActivity
        activityStartTime = Now() : activityNumPresses = 0 : activityNumWrong = 0 : activityStatus = "Did not finish the activity"
        System.Windows.Forms.Application.DoEvents()

        player.SoundLocation = appPath & "announce_pencil.wav" : player.Load() : player.PlaySync()

        robotHand.move_right_until(scanMarker(1).x - robotHand.getXOffSet(), setKillCycles) : step_num = 1 'Move to starting position; fix the offset)
        player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()
        'Start conveyer
        numPegs = numPegs + 1
        picBack1.Left = 1 : picBack1.Top = 600
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True

        ' Play runs the conveyer sound once rather than looping it. The Stop below cuts it short
        ' if it is still playing when the pencil arrives.
        player.SoundLocation = appPath & "aobj_conveyer.wav" : player.Load() : player.Play()
        ' From x -32 to the stop at 150, the pencil needs 182 one-pixel passes.
        While (PENCILS(numPegs).pb.Left < scanMarker(1).x)            'Move the first peg on the conveyer belt
            PENCILS(numPegs).pb.Left = PENCILS(numPegs).pb.Left + 1
            kill_time(setKillCycles)
            System.Windows.Forms.Application.DoEvents()
        End While
        player.Stop()
        picBack1.Left = 1 : picBack1.Top = 600
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
        picBack1.Visible = True

        pegBoard(1).hasPeg = numPegs                 'There is a piege sitting on a scan stop and can be picked up.
        ' Only PENCILS(numPegs) ever circulates. A sharpened pencil put back on the belt keeps
        ' sharpened set to True, which stays correct when it is picked up again.
        sharpened = False
        While True
            System.Windows.Forms.Application.DoEvents()
            wait_for_step()
            System.Windows.Forms.Application.DoEvents()
            If pressed_esc Then Settings.activityEndTime = Now() : write_stats() : Exit Sub
            If pressed_enter Then activityNumPresses = activityNumPresses + 1 : player.SoundLocation = appPath & "aobj_enter_pressed.wav" : player.Load() : player.Play() : GoTo DONEWITHSTEP
            step_num = step_num + 1
            ' Past stop 3 the scan wraps to stop 1, using the same fast return as the wafer
            ' activity.
            If step_num > 3 Then
                step_num = 1 : player.SoundLocation = appPath & "aobj_scan_to_beginning.wav" : player.Load() : player.PlayLooping()
                If curPeg = 0 Then
                    robotHand.move_left_until(scanMarker(step_num).x - robotHand.getXOffSet(), setKillCycles / 8)
                Else
                    While picHand.Left > scanMarker(step_num).x - robotHand.getXOffSet()
                        robotHand.move_left_amount(1, setKillCycles / 16)
                        move_amount(PENCILS(curPeg), "left", 1)
                    End While
                End If
                player.Stop()
            End If
            player.SoundLocation = appPath & "aobj_hand_next.wav" : player.Load() : player.Play()
            While (picHand.Left < scanMarker(step_num).x - robotHand.getXOffSet())
                If curPeg > 0 Then robotHand.move_right_amount(1, setKillCycles) : move_amount(PENCILS(curPeg), "right", 1) Else robotHand.move_right_amount(1, setKillCycles)
            End While
            player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()
            Continue While
DONEWITHSTEP:
            If step_num >= 1 And step_num <= 1 Then
                If pegBoard(step_num).hasPeg > 0 Then
                    If curPeg = 0 Then  'Pick up a peg
                        ' Only PENCILS(numPegs) can be on the belt, so that index is the one
                        ' picked up.
                        curPeg = numPegs
                        robotHand.move_down_until((PENCILS(curPeg).pb.Top + PENCILS(curPeg).YoffSet) - robotHand.getYOffSet(), setKillCycles)
                        form_hand_close(10)
                        player.SoundLocation = appPath & "aobj_grab_peg.wav"
                        player.Load() : player.Play()
                        While picHand.Top > scanMarker(step_num).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(PENCILS(curPeg), "up", 1) : pegBoard(step_num).hasPeg = 0
                        End While
                    Else    'Move the peg out of the way
                        BADSTAT()
                        ' A second pencil cannot be on the belt while one is held, so this bump
                        ' lowers the held pencil onto PENCILS(numPegs) and lifts it back.
                        While (PENCILS(curPeg).pb.Top + PENCILS(curPeg).pb.Height < PENCILS(pegBoard(step_num).hasPeg).pb.Top)
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(PENCILS(curPeg), "down", 1)
                        End While
                        player.SoundLocation = appPath & "aobj_garbage_collide.wav" : player.Load() : player.PlaySync()
                        player.SoundLocation = appPath & "aobj_needs_sharpening.wav" : player.Load() : player.PlaySync()
                        While picHand.Top > scanMarker(step_num).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(PENCILS(curPeg), "up", 1)
                        End While
                    End If
                Else
                    If curPeg = 0 Then
                        BADSTAT()
                        ' Closes the narrow hand on nothing, 200 px above where a resting pencil's
                        ' top would be.
                        robotHand.move_down_until(picBack1.Top - PENCILS(1).pb.Height - 200, setKillCycles)
                        form_hand_close(10)
                        player.SoundLocation = appPath & "aobj_needs_sharpening.wav" : player.Load() : player.PlaySync()
                        Form_Hand_Open(10)
                        robotHand.move_up_until(scanMarker(step_num).y, setKillCycles)
                    Else
                        ' Returns the held pencil to the belt and records it so a later Enter at
                        ' stop 1 can take it again.
                        While (PENCILS(curPeg).pb.Top + PENCILS(curPeg).pb.Height < picBack1.Top)
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(PENCILS(curPeg), "down", 1)
                        End While
                        pegBoard(step_num).hasPeg = curPeg : curPeg = 0
                        player.SoundLocation = appPath & "aobj_garbage_collide.wav" : player.Load() : player.PlaySync()
                        Form_Hand_Open(10)
                        While picHand.Top > scanMarker(step_num).y
                            robotHand.move_up_amount(1, setKillCycles)
                        End While
                    End If
                End If
            End If
            ' At the sharpener there are three cases: an already sharpened pencil is refused, an
            ' unsharpened one is sharpened, and an empty hand gets a message.
            If step_num >= 2 And step_num <= 2 Then 'Sharpen pencil
                If curPeg > 0 Then
                    If sharpened Then
                        BADSTAT()
                        ' Jumps to PEGISSHARPENED. Because step_num is 2, the stop-3 block is
                        ' skipped and control goes on to the end-of-pass check.
                        player.SoundLocation = appPath & "aobj_sharpened_already.wav" : player.Load() : player.PlaySync() : GoTo PEGISSHARPENED
                    End If
                    frozen = True
                    If frozen Then
                        ' Lowers the pencil until its bottom reaches the sharpener's top edge.
                        While PENCILS(curPeg).pb.Top < PEGBOARDGFX(1).pb.Top - PENCILS(curPeg).pb.Height
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(PENCILS(curPeg), "down", 1) : System.Windows.Forms.Application.DoEvents()
                        End While
                        ' Brings the sharpener to the front so the pencil looks as if it enters it
                        ' during the descent below.
                        PEGBOARDGFX(1).pb.BringToFront() : System.Windows.Forms.Application.DoEvents() 'Sound starting HERE
                        player.SoundLocation = appPath & "pencil_sharpener.wav" : player.Load() : player.Play()
                        ' Sets the interval to 30 ms; it is not reset to 25 for the rest of the
                        ' activity.
                        Timer_Hand.Interval = 30
                        ' Sinks the pencil 80 px, one pixel per frame. Each frame starts
                        ' Timer_Hand and spins on DoEvents until Show_Next_Frame becomes True,
                        ' then clears the flag and moves with no kill_time delay.
                        For x = 1 To 80
                            Timer_Hand.Start()
                            While Not Show_Next_Frame
                                System.Windows.Forms.Application.DoEvents()
                            End While
                            Show_Next_Frame = False
                            Timer_Hand.Stop()
                            robotHand.move_down_amount(1, 0) : move_amount(PENCILS(curPeg), "down", 1)
                        Next x
                        player.SoundLocation = appPath & "pencil_sharpener_finish.wav" : player.Load() : player.Play()
                        ' Swaps in the sharpened image built from the colour tag; for example,
                        ' "red" loads pencil_red_after.jpg. This is why the shuffle keeps the
                        ' colour paired with the file.
                        PENCILS(curPeg).pb.Image = System.Drawing.Image.FromFile(appPath & "pencil_" & PENCILS(curPeg).color & "_after.jpg")
                        ' The hand stays closed, so the sharpened pencil rises with it back to the
                        ' scan row.
                        While picHand.Top > scanMarker(step_num).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(PENCILS(curPeg), "up", 1)
                            System.Windows.Forms.Application.DoEvents()
                        End While
                        sharpened = True
                    End If
                Else
                    BADSTAT()
                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                End If
            End If
PEGISSHARPENED:
            If step_num >= 3 And step_num <= 3 Then 'Deposit pencil into the box
                If curPeg > 0 Then
                    ' An unsharpened pencil is refused. The GoTo skips the deposit and the pencil
                    ' stays in the hand.
                    If Not sharpened Then
                        BADSTAT()
                        ' Halts any clip still playing from an earlier Play before the spoken
                        ' message.
                        player.Stop()
                        System.Windows.Forms.Application.DoEvents()
                        player.SoundLocation = appPath & "aobj_needs_sharpening.wav" : player.Load() : player.PlaySync()
                        GoTo PEGNEEDSSHARPENING
                    End If
                    frozen = True
                    If frozen Then
                        ' Brings the holder to the front so the pencil is drawn behind it as it
                        ' goes in.
                        picBack2.BringToFront()
                        ' Lowers hand and pencil until the pencil's bottom reaches the holder's
                        ' top edge.
                        While PENCILS(curPeg).pb.Top < picBack2.Top - PENCILS(curPeg).pb.Height
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(PENCILS(curPeg), "down", 1)
                        End While
                        Form_Hand_Open(10)
                        ' After the hand opens, the pencil falls alone until its bottom is 50 px
                        ' above the holder's lower edge.
                        While (PENCILS(curPeg).pb.Top + PENCILS(curPeg).pb.Height < picBack2.Top + picBack2.Height - 50)
                            move_amount(PENCILS(curPeg), "down", 1)
                            kill_time(setKillCycles)
                        End While
                        player.SoundLocation = appPath & "aobj_garbage_collide.wav" : player.Load() : player.PlaySync()
                        player.SoundLocation = appPath & "aobj_say_very_good.wav" : player.Load() : player.PlaySync()
                        pegBoard(step_num).hasPeg = curPeg : numPegs = numPegs + 1

                        ' numPegs is 2, 3 or 4 after the first three deposits, so a new pencil is
                        ' fed. After the fourth deposit it is 5 and no pencil is fed.
                        If numPegs < 5 Then
                            picBack1.Left = 1 : picBack1.Top = 600
                            picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
                            picBack1.Visible = True
                            player.SoundLocation = appPath & "aobj_conveyer.wav" : player.Load() : player.Play()
                            While (PENCILS(numPegs).pb.Left < scanMarker(1).x)            'Move the first peg on the conveyer belt
                                PENCILS(numPegs).pb.Left = PENCILS(numPegs).pb.Left + 1
                                kill_time(setKillCycles)
                                System.Windows.Forms.Application.DoEvents()
                            End While
                            player.Stop()
                            picBack1.Left = 1 : picBack1.Top = 600
                            picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
                            picBack1.Visible = True
                            pegBoard(1).hasPeg = numPegs : curPeg = 0
                        End If

                        curPeg = 0
                        While picHand.Top > scanMarker(step_num).y
                            robotHand.move_up_amount(1, setKillCycles)
                        End While
                        ' Moves the holder stop so the next pencil stands beside the last. The
                        ' four deposits land at x 830, 792, 754 and 716.
                        scanMarker(3).x = scanMarker(3).x - 38
                        ' Clears the flag so the next pencil must go through the sharpener too.
                        sharpened = False
                    End If
                Else
                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                End If
            End If
PEGNEEDSSHARPENING:
            requireReset = False
            activityEndTime = Now()

            ' The loop ends only when all four pencils are deposited (numPegs is 5) and the hand
            ' is empty.
            If numPegs > 4 And curPeg = 0 Then requireReset = True
            If requireReset Then Exit While 'Stop scanning.
            'End of scan loop.
        End While

        Settings.activityStatus = "Finished the activity"
        Settings.write_stats()
        Reward_Screen()
    End Sub

End Class
