Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the crayon activity with four crayons and five stops: the crayons stand on the table
    ''' at stops 1 to 4 and the crayon box is stop 5. A drop anywhere but the box, or a pick where
    ''' there is no crayon, is a wrong press. It ends when all four crayons are in the box.
    ''' </summary>
    Sub crayons_4() 'ACTIVITY 12
        'Status variables:
        '-----------------
        Dim curPeg As Integer
        Dim ypixel As Integer
        Dim scanMarker(5) As scanStops
        Dim step_num As Integer
        Dim CRAYONS() As Form1.graphic
        Dim PEGBOARDGFX() As Form1.graphic
        Dim pegBoard() As pegboardInfo
        Dim pegBoardFiles(4) As String
        Dim numPegs As Integer
        Dim floorY As Integer

        numPegs = 0 : curPeg = 0 : clearPicBoxes()
        up_pressed = True : pressed_esc = False
        FrameActivity.Visible = False : FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2 : FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2 : FrameActivity.Visible = True

        Dim player As New System.Media.SoundPlayer

        LabelActivity.Text = "Put the crayons in the crayon box"

        Me.Show() : System.Windows.Forms.Application.DoEvents()
        ' CRAYONS and pegBoard are used from index 1: four crayons and five stops.
        ReDim CRAYONS(4) : ReDim PEGBOARDGFX(1) : ReDim pegBoard(5)

        '**CRAYONS**
        pegBoardFiles(1) = "crayon_red.jpg" : pegBoardFiles(2) = "crayon_blue.jpg" : pegBoardFiles(3) = "crayon_green.jpg" : pegBoardFiles(4) = "crayon_yellow.jpg"

        Randomize()
        For x = 1 To 4 ' The colors change places on the table from run to run.
            Dim y As Integer
            y = Int((4 * Rnd()) + 1)
            switchStrings(pegBoardFiles(x), pegBoardFiles(y))
        Next x

        picBack1.Left = 60 : picBack1.Top = 600
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "table_for_pegs.jpg")
        picBack1.Visible = True

        ' The crayons stand on the table 120 px apart: 120, 240, 360, 480. The hand grips a crayon
        ' 20 px below its top.
        For x = 1 To 4
            set_file(appPath & pegBoardFiles(x), x, CRAYONS(x), 0, 20)
            set_location(picBack1.Left + x * 120 - 60, picBack1.Top - CRAYONS(x).pb.Height, CRAYONS(x).pb)
            pegBoard(x).hasPeg = x
        Next x
        ' The box stands on the floor right of the table. Its X offset is the middle of its first
        ' slot.
        set_file(appPath & "crayon_box.jpg", 5, PEGBOARDGFX(1), 40, 0)
        set_location(720, 665 - PEGBOARDGFX(1).pb.Height, PEGBOARDGFX(1).pb)

        ypixel = 25
        Hand_Filename = "hand_narrow"
        Timer_Hand.Interval = 25
        Dim robotHand As New hand(3, ypixel, "open", "hand_narrow", 90, 173)

        ' A stop is where the hand's grip point goes: the middle of a crayon, or the box's next
        ' free slot. The box stop moves 40 px right after each deposit: 760, 800, 840, 880.
        For step_num = 1 To 4 : scanMarker(step_num).x = CRAYONS(step_num).pb.Left + CRAYONS(step_num).pb.Width / 2 : scanMarker(step_num).y = ypixel : Next step_num
        scanMarker(5).x = PEGBOARDGFX(1).pb.Left + PEGBOARDGFX(1).XoffSet : scanMarker(5).y = ypixel

        For x = 1 To 4 : showGraphic(CRAYONS(x)) : Next x : showGraphic(PEGBOARDGFX(1))

        activityName = currentActivity
        activityStartTime = Now() : activityNumPresses = 0 : activityNumWrong = 0 : activityStatus = "Did not finish the activity"
        System.Windows.Forms.Application.DoEvents()

        player.SoundLocation = appPath & "announce_crayons.wav" : player.Load() : player.PlaySync()

        robotHand.move_right_until(scanMarker(1).x - robotHand.getXOffSet(), setKillCycles) : step_num = 1 'Move to starting position
        player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()

        While True
            System.Windows.Forms.Application.DoEvents()
            wait_for_step()
            System.Windows.Forms.Application.DoEvents()
            If pressed_esc Then Settings.activityEndTime = Now() : write_stats() : Exit Sub
            If pressed_enter Then activityNumPresses = activityNumPresses + 1 : player.SoundLocation = appPath & "aobj_enter_pressed.wav" : player.Load() : player.Play() : GoTo DONEWITHSTEP
            step_num = step_num + 1
            ' After the box the hand goes back to stop 1, carrying any crayon it holds.
            If step_num > 5 Then
                step_num = 1 : player.SoundLocation = appPath & "aobj_scan_to_beginning.wav" : player.Load() : player.PlayLooping()
                While picHand.Left > scanMarker(step_num).x - robotHand.getXOffSet()
                    robotHand.move_left_amount(1, setKillCycles / 16)
                    If curPeg > 0 Then move_amount(CRAYONS(curPeg), "left", 1)
                End While
                player.Stop()
            End If
            player.SoundLocation = appPath & "aobj_hand_next.wav" : player.Load() : player.Play()
            While (picHand.Left < scanMarker(step_num).x - robotHand.getXOffSet())
                robotHand.move_right_amount(1, setKillCycles)
                If curPeg > 0 Then move_amount(CRAYONS(curPeg), "right", 1)
            End While
            player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()
            Continue While
DONEWITHSTEP:
            If curPeg = 0 And step_num <= 4 And pegBoard(step_num).hasPeg > 0 Then 'Pick up a crayon
                curPeg = pegBoard(step_num).hasPeg : pegBoard(step_num).hasPeg = 0
                robotHand.move_down_until((CRAYONS(curPeg).pb.Top + CRAYONS(curPeg).YoffSet) - robotHand.getYOffSet(), setKillCycles)
                form_hand_close(10)
                player.SoundLocation = appPath & "aobj_grab_peg.wav" : player.Load() : player.Play()
                While picHand.Top > scanMarker(step_num).y
                    robotHand.move_up_amount(1, setKillCycles)
                    move_amount(CRAYONS(curPeg), "up", 1)
                End While
            ElseIf curPeg = 0 Then
                BADSTAT()
                ' No crayon to pick up here: the hand closes on empty air and comes back empty.
                robotHand.move_down_until(picBack1.Top - CRAYONS(1).pb.Height - 200, setKillCycles)
                form_hand_close(10)
                player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                form_hand_open(10)
                robotHand.move_up_until(scanMarker(step_num).y, setKillCycles)
            ElseIf step_num <= 4 Then
                BADSTAT()
                ' Only the box takes a crayon. The held crayon is lowered onto what is below, a
                ' crayon or the table, and lifted back in the hand.
                floorY = picBack1.Top
                If pegBoard(step_num).hasPeg > 0 Then floorY = CRAYONS(pegBoard(step_num).hasPeg).pb.Top
                While CRAYONS(curPeg).pb.Top + CRAYONS(curPeg).pb.Height < floorY
                    robotHand.move_down_amount(1, setKillCycles)
                    move_amount(CRAYONS(curPeg), "down", 1)
                End While
                player.SoundLocation = appPath & "aobj_garbage_collide.wav" : player.Load() : player.PlaySync()
                player.SoundLocation = appPath & "aobj_say_not_belong.wav" : player.Load() : player.PlaySync()
                While picHand.Top > scanMarker(step_num).y
                    robotHand.move_up_amount(1, setKillCycles)
                    move_amount(CRAYONS(curPeg), "up", 1)
                End While
            Else 'Drop the crayon into the box
                While CRAYONS(curPeg).pb.Top + CRAYONS(curPeg).pb.Height < PEGBOARDGFX(1).pb.Top
                    robotHand.move_down_amount(1, setKillCycles)
                    move_amount(CRAYONS(curPeg), "down", 1)
                End While
                form_hand_open(10)
                ' The box is brought to front after the crayon, so it covers the crayon as it
                ' falls in. The crayon stops 10 px above the box's bottom edge.
                CRAYONS(curPeg).pb.BringToFront() : PEGBOARDGFX(1).pb.BringToFront()
                While CRAYONS(curPeg).pb.Top + CRAYONS(curPeg).pb.Height < PEGBOARDGFX(1).pb.Top + PEGBOARDGFX(1).pb.Height - 10
                    move_amount(CRAYONS(curPeg), "down", 1)
                    kill_time(setKillCycles)
                End While
                player.SoundLocation = appPath & "aobj_crayon_drop.wav" : player.Load() : player.PlaySync()
                player.SoundLocation = appPath & "aobj_say_very_good.wav" : player.Load() : player.PlaySync()
                curPeg = 0 : numPegs = numPegs + 1
                While picHand.Top > scanMarker(step_num).y
                    robotHand.move_up_amount(1, setKillCycles)
                End While
                scanMarker(5).x = scanMarker(5).x + 40
            End If

            activityEndTime = Now()
            ' The activity finishes when all four crayons are in the box.
            If numPegs = 4 Then Exit While 'Stop scanning.
        End While

        activityStatus = "Finished the activity"
        write_stats()
        Reward_Screen()
    End Sub

    ''' <summary>
    ''' Runs the block activity with five blocks and six stops: the blocks lie on the table at
    ''' stops 1 to 5 and the tower's place is stop 6. A block dropped there lands on top of the
    ''' ones already stacked; it ends when all five stand in one tower.
    ''' </summary>
    Sub Leggo_5() 'ACTIVITY 16
        'Status variables:
        '-----------------
        Dim curPeg As Integer
        Dim ypixel As Integer
        Dim scanMarker(6) As scanStops
        Dim step_num As Integer
        Dim BLOCKS() As Form1.graphic
        Dim TOWERGFX() As Form1.graphic
        Dim pegBoard() As pegboardInfo
        Dim pegBoardFiles(5) As String
        Dim numPegs As Integer
        Dim floorY, towerTop As Integer

        numPegs = 0 : curPeg = 0 : clearPicBoxes()
        up_pressed = True : pressed_esc = False
        FrameActivity.Visible = False : FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2 : FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2 : FrameActivity.Visible = True

        Dim player As New System.Media.SoundPlayer

        LabelActivity.Text = "Stack the blocks to build one big tower"

        Me.Show() : System.Windows.Forms.Application.DoEvents()
        ' BLOCKS and pegBoard are used from index 1: five blocks and six stops.
        ReDim BLOCKS(5) : ReDim TOWERGFX(1) : ReDim pegBoard(6)

        '**BLOCKS**
        pegBoardFiles(1) = "leggo_red.jpg" : pegBoardFiles(2) = "leggo_blue.jpg" : pegBoardFiles(3) = "leggo_green.jpg" : pegBoardFiles(4) = "leggo_yellow.jpg" : pegBoardFiles(5) = "leggo_orange.jpg"

        Randomize()
        For x = 1 To 5 ' The colors change places on the table from run to run.
            Dim y As Integer
            y = Int((5 * Rnd()) + 1)
            switchStrings(pegBoardFiles(x), pegBoardFiles(y))
        Next x

        picBack1.Left = 20 : picBack1.Top = 600
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "table_for_pegs.jpg")
        picBack1.Visible = True

        ' The blocks lie on the table 115 px apart: 45, 160, 275, 390, 505. The hand grips a block
        ' 10 px below its top.
        For x = 1 To 5
            set_file(appPath & pegBoardFiles(x), x, BLOCKS(x), 0, 10)
            set_location(picBack1.Left + x * 115 - 90, picBack1.Top - BLOCKS(x).pb.Height, BLOCKS(x).pb)
            pegBoard(x).hasPeg = x
        Next x
        ' The tower's base plate stands on the floor right of the table. Its X offset is its middle,
        ' and towerTop is where the next block's bottom lands.
        set_file(appPath & "leggo_base.jpg", 6, TOWERGFX(1), 70, 0)
        set_location(720, 665 - TOWERGFX(1).pb.Height, TOWERGFX(1).pb)
        towerTop = TOWERGFX(1).pb.Top

        ypixel = 50
        Hand_Filename = "hand"
        Timer_Hand.Interval = 25
        Dim robotHand As New hand(3, ypixel, "open", "hand", 75, 180)

        ' A stop is where the hand's grip point goes: the middle of a block, or of the base plate.
        For step_num = 1 To 5 : scanMarker(step_num).x = BLOCKS(step_num).pb.Left + BLOCKS(step_num).pb.Width / 2 : scanMarker(step_num).y = ypixel : Next step_num
        scanMarker(6).x = TOWERGFX(1).pb.Left + TOWERGFX(1).XoffSet : scanMarker(6).y = ypixel

        For x = 1 To 5 : showGraphic(BLOCKS(x)) : Next x : showGraphic(TOWERGFX(1))

        activityName = currentActivity
        activityStartTime = Now() : activityNumPresses = 0 : activityNumWrong = 0 : activityStatus = "Did not finish the activity"
        System.Windows.Forms.Application.DoEvents()

        player.SoundLocation = appPath & "announce_leggo.wav" : player.Load() : player.PlaySync()

        robotHand.move_right_until(scanMarker(1).x - robotHand.getXOffSet(), setKillCycles) : step_num = 1 'Move to starting position
        player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()

        While True
            System.Windows.Forms.Application.DoEvents()
            wait_for_step()
            System.Windows.Forms.Application.DoEvents()
            If pressed_esc Then Settings.activityEndTime = Now() : write_stats() : Exit Sub
            If pressed_enter Then activityNumPresses = activityNumPresses + 1 : player.SoundLocation = appPath & "aobj_enter_pressed.wav" : player.Load() : player.Play() : GoTo DONEWITHSTEP
            step_num = step_num + 1
            ' After the tower the hand goes back to stop 1, carrying any block it holds.
            If step_num > 6 Then
                step_num = 1 : player.SoundLocation = appPath & "aobj_scan_to_beginning.wav" : player.Load() : player.PlayLooping()
                While picHand.Left > scanMarker(step_num).x - robotHand.getXOffSet()
                    robotHand.move_left_amount(1, setKillCycles / 16)
                    If curPeg > 0 Then move_amount(BLOCKS(curPeg), "left", 1)
                End While
                player.Stop()
            End If
            player.SoundLocation = appPath & "aobj_hand_next.wav" : player.Load() : player.Play()
            While (picHand.Left < scanMarker(step_num).x - robotHand.getXOffSet())
                robotHand.move_right_amount(1, setKillCycles)
                If curPeg > 0 Then move_amount(BLOCKS(curPeg), "right", 1)
            End While
            player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()
            Continue While
DONEWITHSTEP:
            If curPeg = 0 And step_num <= 5 And pegBoard(step_num).hasPeg > 0 Then 'Pick up a block
                curPeg = pegBoard(step_num).hasPeg : pegBoard(step_num).hasPeg = 0
                robotHand.move_down_until((BLOCKS(curPeg).pb.Top + BLOCKS(curPeg).YoffSet) - robotHand.getYOffSet(), setKillCycles)
                form_hand_close(10)
                player.SoundLocation = appPath & "aobj_grab_peg.wav" : player.Load() : player.Play()
                While picHand.Top > scanMarker(step_num).y
                    robotHand.move_up_amount(1, setKillCycles)
                    move_amount(BLOCKS(curPeg), "up", 1)
                End While
            ElseIf curPeg = 0 Then
                BADSTAT()
                ' No block to pick up here (the tower's blocks stay put): the hand closes on empty
                ' air above the tallest tower and comes back empty.
                robotHand.move_down_until(picBack1.Top - BLOCKS(1).pb.Height - 300, setKillCycles)
                form_hand_close(10)
                player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                form_hand_open(10)
                robotHand.move_up_until(scanMarker(step_num).y, setKillCycles)
            ElseIf step_num <= 5 And pegBoard(step_num).hasPeg > 0 Then
                BADSTAT()
                ' The place is taken: the held block is lowered onto the one there and lifted back.
                While BLOCKS(curPeg).pb.Top + BLOCKS(curPeg).pb.Height < BLOCKS(pegBoard(step_num).hasPeg).pb.Top
                    robotHand.move_down_amount(1, setKillCycles)
                    move_amount(BLOCKS(curPeg), "down", 1)
                End While
                player.SoundLocation = appPath & "aobj_peg_collide.wav" : player.Load() : player.PlaySync()
                player.SoundLocation = appPath & "aobj_say_peg_in_way.wav" : player.Load() : player.PlaySync()
                While picHand.Top > scanMarker(step_num).y
                    robotHand.move_up_amount(1, setKillCycles)
                    move_amount(BLOCKS(curPeg), "up", 1)
                End While
            Else 'Put the block down: back on an empty place of the table, or on top of the tower
                floorY = picBack1.Top
                If step_num = 6 Then floorY = towerTop
                While BLOCKS(curPeg).pb.Top + BLOCKS(curPeg).pb.Height < floorY
                    robotHand.move_down_amount(1, setKillCycles)
                    move_amount(BLOCKS(curPeg), "down", 1)
                End While
                form_hand_open(10)
                player.SoundLocation = appPath & "aobj_peg_collide.wav" : player.Load() : player.PlaySync()
                If step_num = 6 Then
                    ' The tower grows by this block's height, so the next block lands on it.
                    towerTop = BLOCKS(curPeg).pb.Top : numPegs = numPegs + 1
                    player.SoundLocation = appPath & "aobj_say_very_good.wav" : player.Load() : player.PlaySync()
                Else
                    pegBoard(step_num).hasPeg = curPeg
                End If
                curPeg = 0
                While picHand.Top > scanMarker(step_num).y
                    robotHand.move_up_amount(1, setKillCycles)
                End While
            End If

            activityEndTime = Now()
            ' The activity finishes when all five blocks stand in the tower.
            If numPegs = 5 Then Exit While 'Stop scanning.
        End While

        activityStatus = "Finished the activity"
        write_stats()
        Reward_Screen()
    End Sub
End Class
