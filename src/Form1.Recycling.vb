' Runs a recycling sorting activity: six shuffled can and bottle pictures ride in one at a time on
' a conveyer, and the player steps a hand between a pickup stop and two shuffled bins to sort each
' item. Recycling lays out the pictures, then loops on wait_for_step. Escape ends it early, enter
' acts at the current stop, and any other step moves the hand to the next stop. The held item
' index r, the stop number and the current conveyer item c carry state between passes. Statistics
' fields are reset at the start and written both on escape and when all six items are binned.
Imports System.Math
Imports System.IO
Imports System.Security.Cryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Recycling

    Sub Recycling()
        Dim handY As Integer
        Dim ItemOnHand As Integer
        Dim i As Integer, j As Integer, r As Integer, c As Integer
        Dim movement As Integer
        Dim endgame As Boolean
        Dim scans(3) As scanStops
        Dim movements(6) As Integer
        Dim itemStartXoffset(1) As Integer
        Dim itemFile(6) As String
        Dim imgFile(6) As String
        Dim newName As String
        Dim stopNum As Integer
        Dim hand As hand

        clearPicBoxes()
        up_pressed = True
        pressed_esc = False
        FrameActivity.Visible = False

        ' Centers the activity frame on the form, for example a 1000-wide form and a 400-wide
        ' frame give Left = 300.
        FrameActivity.Left = (Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        Dim sndPlayer As New System.Media.SoundPlayer()
        With sndPlayer
            Dim randNum As Integer
            Dim startKillTime As Integer
            Dim shuffleItems As Boolean
            Dim shuffleBins As Boolean
            Dim passedPieces As Boolean
            Dim conveyerOffScreenXPos As Integer


            LabelActivity.Text = "Put the bottles and cans into their proper recycling container"

            shuffleItems = False
            shuffleBins = False
            passedPieces = False
            endgame = False

            ' Assigned here but never read again in this method.
            startKillTime = 500

            'Set scan lengths and initialize scaning variables
            For i = 1 To 1
                ' Only index 1 is initialized; scan stops 1 to 3 are set later, once the hand and
                ' containers exist.
                scans(i).x = 0
                scans(i).y = 0
                itemStartXoffset(i) = 10
            Next

            ' Shows the form and pumps messages so the frame is painted before the slow setup and
            ' the announcement.
            Me.Show()
            Application.DoEvents()

            'Get correct number of peices
            Dim graphics(6) As graphic
            Dim containers(8) As graphic
            Dim pegs(6) As pegInfo
            Dim board(8) As pegboardInfo

            'Place the peices
            itemFile(1) = "recycle_can_1.jpg"
            ' Slot 1 of itemFile, graphics and board starts as item 1, and each item's color
            ' string is its category ("can" or "bottle"), later matched against a bin's
            ' requiredColor.
            graphics(1).color = "can"
            board(1).hasPeg = 1

            itemFile(2) = "recycle_can_2.jpg"
            graphics(2).color = "can"
            board(2).hasPeg = 2

            itemFile(3) = "recycle_can_3.jpg"
            graphics(3).color = "can"
            board(3).hasPeg = 3

            itemFile(4) = "recycle_bottle_1.jpg"
            graphics(4).color = "bottle"
            board(4).hasPeg = 4

            itemFile(5) = "recycle_bottle_2.jpg"
            graphics(5).color = "bottle"
            board(5).hasPeg = 5

            itemFile(6) = "recycle_bottle_3.jpg"
            graphics(6).color = "bottle"
            board(6).hasPeg = 6

            imgFile(1) = "recycle_container_bottles.jpg"
            ' board(7) and board(8) hold the categories for containers 1 and 2, the targets of
            ' stops 2 and 3.
            board(7).requiredColor = "bottle"
            imgFile(2) = "recycle_container_cans.jpg"
            board(8).requiredColor = "can"

            'Permute graphis color and audio files
            Randomize()
            shuffleItems = True
            If shuffleItems Then
                For i = 1 To 6
                    ' Rnd is in [0,1), so randNum is 1 to 6; for example Rnd = 0.5 gives Int(4.0)
                    ' = 4. The file name and color are swapped with the same randNum, so each
                    ' picture keeps its category.
                    randNum = CInt(Int((6 * Rnd()) + 1))
                    switchStrings(itemFile(i), itemFile(randNum))
                    switchStrings(graphics(i).color, graphics(randNum).color)
                Next
            End If

            shuffleBins = True
            If shuffleBins Then
                For i = 1 To 2
                    ' Same idea for the two bins: randNum is 1 or 2, and the image and
                    ' requiredColor are swapped together through the +6 offset into board.
                    randNum = CInt(Int((2 * Rnd()) + 1))
                    switchStrings(imgFile(i), imgFile(randNum))
                    switchStrings(board(i + 6).requiredColor, board(randNum + 6).requiredColor)
                Next
            End If

            set_file(appPath & itemFile(1), 1, graphics(1), 0, 20)
            set_file(appPath & itemFile(2), 2, graphics(2), 0, 20)
            set_file(appPath & itemFile(3), 3, graphics(3), 0, 20)
            set_file(appPath & itemFile(4), 4, graphics(4), 0, 20)
            set_file(appPath & itemFile(5), 5, graphics(5), 0, 20)
            set_file(appPath & itemFile(6), 6, graphics(6), 0, 20)
            set_file(appPath & imgFile(1), 7, containers(1), 112, 60)
            set_file(appPath & imgFile(2), 8, containers(2), 112, 60)

            ' Stands both containers on a floor line at y = 650, with their bottoms aligned
            ' whatever their image heights.
            set_location(450, 650 - containers(1).pb.Height, containers(1).pb)
            set_location(700, 650 - containers(2).pb.Height, containers(2).pb)


            'set conveyer
            '********************************************************************************
            picBack1.Left = 1
            picBack1.Top = 550
            picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_active.jpg")
            picBack1.Visible = True

            '********************************************************************************
            'Put item on conveyer
            set_location(-86, picBack1.Top - graphics(1).pb.Height, graphics(1).pb)
            set_location(-86, picBack1.Top - graphics(2).pb.Height, graphics(2).pb)
            set_location(-86, picBack1.Top - graphics(3).pb.Height, graphics(3).pb)
            set_location(-86, picBack1.Top - graphics(4).pb.Height, graphics(4).pb)
            set_location(-86, picBack1.Top - graphics(5).pb.Height, graphics(5).pb)
            set_location(-86, picBack1.Top - graphics(6).pb.Height, graphics(6).pb)

            'Where the center hand will start
            handY = 80

            'set the hand image file
            Hand_Filename = "hand"
            Timer_Hand.Interval = 25

            hand = _
                  New hand(3, handY, "open", "hand", 74, 191)

            scans(1).x = 170
            scans(1).y = handY
            ' Bin stops already subtract the hand's x offset and a further 40, so later loops
            ' compare picHand.Left to them directly. Stop 1 instead stores the raw item x and
            ' subtracts the offset at each use.
            scans(2).x = (containers(1).pb.Left + containers(1).XoffSet) - hand.getXOffSet - 40
            scans(2).y = handY
            ' Stop 3 is placed from container 2's Left but uses container 1's XoffSet.
            scans(3).x = (containers(2).pb.Left + containers(1).XoffSet) - hand.getXOffSet - 40
            scans(3).y = handY


            'Show graphics
            For i = 1 To 6
                showGraphic(graphics(i))
            Next
            For i = 1 To 2
                showGraphic(containers(i))
            Next

            'Setup for statistics gathering
            activityName = currentActivity
            ' The status starts as unfinished, so an escape exit writes statistics that say the
            ' activity was not finished.
            activityStartTime = Now()
            activityNumPresses = 0
            activityNumWrong = 0
            activityStatus = "Did not finish the activity"

            Application.DoEvents()
            .SoundLocation = appPath & "announce_recycling.wav"
            .Load()
            ' PlaySync blocks until the announcement ends, and then the hand moves to the pickup
            ' stop before the first item arrives.
            .PlaySync()
            hand.move_right_until(scans(1).x - hand.getXOffSet, setKillCycles)
            'Start the scan
            stopNum = 1
            sndPlayer.SoundLocation = appPath & "aobj_scan_noise.wav"
            sndPlayer.Load()
            sndPlayer.Play()
            c = 0
            ' c is the index of the item currently on the conveyer, starting at 1.
            c += 1

            '*************************************************************************
            'Animate conveyer turning on

            picBack1.Left = 1
            picBack1.Top = 550
            picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_active.jpg")
            picBack1.Visible = True
            '*************************************************************************
            .SoundLocation = appPath & "aobj_conveyer.wav"
            .Load()
            ' PlayLooping keeps the conveyer sound running until the Stop after the slide.
            .PlayLooping()

            'Get items on conveyer
            While graphics(c).pb.Left < scans(1).x
                graphics(c).pb.Left += 1
                kill_time(setKillCycles)
                Application.DoEvents()
            End While

            .Stop()

            'Animate conveyer off
            '*************************************************************************
            picBack1.Left = 1
            picBack1.Top = 550
            picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
            picBack1.Visible = True
            '*************************************************************************
            While True
                Application.DoEvents()
                ' After each step the flags decide the branch. Escape writes statistics and
                ' leaves, enter counts a press and then falls through to the action code below,
                ' and any other input only moves the hand.
                wait_for_step()
                Application.DoEvents()

                If pressed_esc Then
                    activityEndTime = Now()
                    write_stats()
                    Exit Sub
                ElseIf pressed_enter Then


                    'Increment the number of times the button was pressed
                    activityNumPresses += 1

                    'Press enter to set the position of the hand
                    .SoundLocation = appPath & "aobj_enter_pressed.wav"
                    .Load()
                    .Play()
                Else
                    ' Stops cycle 1, 2, 3, 1. Passing 3 sends the hand back to stop 1 at a faster
                    ' pace (setKillCycles / 8, or / 16 while carrying), moving the held item
                    ' alongside pixel by pixel.
                    stopNum = stopNum + 1
                    If stopNum > 3 Then
                        stopNum = 1
                        .SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                        .Load()
                        .PlayLooping()
                        If r = 0 Then
                            hand.move_left_until(scans(stopNum).x - hand.getXOffSet, _
                              setKillCycles / 8)
                        Else
                            While picHand.Left > (scans(stopNum).x - hand.getXOffSet)
                                hand.move_left_amount(1, setKillCycles / 16)
                                move_amount(graphics(r), "left", 1)
                            End While
                        End If
                        .Stop()
                    End If

                    ' At stop 1 the target is the item x minus the hand offset. After a wrap the
                    ' hand is already there, so this loop usually does not run.
                    If stopNum = 1 Then
                        .SoundLocation = appPath & "aobj_hand_next.wav"
                        .Load()
                        .Play()
                        While picHand.Left < (scans(stopNum).x - hand.getXOffSet)
                            If r > 0 Then
                                hand.move_right_amount(1, setKillCycles)
                                move_amount(graphics(r), "right", 1)
                            Else
                                hand.move_right_amount(1, setKillCycles)
                            End If
                        End While
                    Else
                        .SoundLocation = appPath & "aobj_hand_next.wav"
                        .Load()
                        .Play()
                        ' Moving to a bin stop drags any held item right with the hand.
                        While picHand.Left < scans(stopNum).x
                            If r > 0 Then
                                hand.move_right_amount(1, setKillCycles)
                                move_amount(graphics(r), "right", 1)
                            Else
                                hand.move_right_amount(1, setKillCycles)
                            End If
                        End While
                    End If
                    'Start scan noise
                    .SoundLocation = appPath & "aobj_scan_noise.wav"
                    .Load()
                    .Play()
                    Continue While
                End If

                'Treat arrow up as activate 
                'Hand has same x coordinates as first peg
                If stopNum >= 1 And stopNum <= 1 Then
                    ' board(1).hasPeg is the index of the item waiting at the pickup stop, or 0
                    ' when the spot is empty.
                    If board(stopNum).hasPeg > 0 Then

                        If r = 0 Then

                            r = board(stopNum).hasPeg
                            ' The hand descends until its grip point, adjusted by its own Y
                            ' offset, meets the item's offset point, then closes.
                            hand.move_down_until(graphics(r).pb.Top + _
                              graphics(r).YoffSet - hand.getYOffSet, setKillCycles)
                            form_hand_close(itemStartXoffset(1))

                            'Grab the peg if the hand has no peg
                            .SoundLocation = appPath & "aobj_grab_peg.wav"
                            .Load()
                            .Play()
                            While picHand.Top > scans(stopNum).y
                                hand.move_up_amount(1, setKillCycles)
                                move_amount(graphics(r), "up", 1)
                                ' The pickup spot is marked empty, so a later action at stop 1
                                ' while holding drops the item back here.
                                board(stopNum).hasPeg = 0
                            End While
                        Else
                            ' Holding an item while another waits below is a bad move. The held
                            ' item is lowered until it touches the waiting one, and j counts the
                            ' pixels so the climb back matches exactly.
                            BADSTAT()
                            j = 0
                            'Drop the peg if the hand has a peg
                            'Stop the hand if there is another peg below
                            While (graphics(r).pb.Top + graphics(r).pb.Height) < _
                                  graphics(board(stopNum).hasPeg).pb.Top

                                hand.move_down_amount(1, setKillCycles)
                                move_amount(graphics(r), "down", 1)
                                j = j + 1
                            End While

                            .SoundLocation = appPath & "aobj_coin_collide.wav"
                            .Load()
                            .PlaySync()

                            .SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                            .Load()
                            .PlaySync()

                            'Keep the hand at this place
                            'Put the hand back on original starting position
                            'Put the peg back on the pegboard
                            '***********************************************************************
                            For i = 1 To j
                                hand.move_up_amount(1, setKillCycles)
                                move_amount(graphics(r), "up", 1)
                            Next
                        End If
                    Else
                        If r = 0 Then

                            'Don`t move the peg beyond the table
                            'This is a bad movement
                            BADSTAT()

                            ' Empty spot with an empty hand: the hand reaches down to 200 pixels
                            ' above item 1's resting height, grabs air and returns to the stop
                            ' height.
                            hand.move_down_until(picBack1.Top - graphics(1).pb.Height - 200, setKillCycles)

                            form_hand_close(10)
                            .SoundLocation = appPath & "aobj_say_no_pickup.wav"
                            .Load()
                            .PlaySync()

                            form_hand_open(10)
                            hand.move_up_until(scans(stopNum).y, setKillCycles)
                        Else
                            'Drop the peg if the hand has a peg
                            'Stop the hand if there is another peg below
                            While ((graphics(r).pb.Top + graphics(r).pb.Height) < picBack1.Top)
                                hand.move_down_amount(1, setKillCycles)
                                move_amount(graphics(r), "down", 1)
                            End While

                            board(stopNum).hasPeg = r
                            r = 0

                            .SoundLocation = appPath & "aobj_garbage_collide.wav"
                            .Load()
                            .PlaySync()

                            form_hand_open(itemStartXoffset(1))
                            While picHand.Top > scans(stopNum).y
                                hand.move_up_amount(1, setKillCycles)
                            End While
                        End If
                    End If
                End If


                If stopNum >= 2 And stopNum <= 3 Then
                    If r > 0 Then
                        ' stopNum + 5 maps stop 2 to board(7) for container 1 and stop 3 to
                        ' board(8) for container 2. A category mismatch is the wrong-bin case.
                        If graphics(r).color <> board(stopNum + 5).requiredColor Then
                            BADSTAT()
                            ' Bringing the containers in front after the item makes the item look
                            ' as if it goes into the bin; it goes 10 pixels past the rim, then
                            ' rises again still held.
                            graphics(r).pb.BringToFront()
                            'Put body in bin came 
                            containers(1).pb.BringToFront()
                            containers(2).pb.BringToFront()


                            While graphics(r).pb.Top + graphics(r).pb.Height < containers(1).pb.Top + 10
                                hand.move_down_amount(1, setKillCycles)
                                move_amount(graphics(r), "down", 1)
                            End While

                            .SoundLocation = appPath & "aobj_say_wrong_container.wav"
                            .Load()
                            .PlaySync()

                            While picHand.Top > scans(stopNum).y
                                hand.move_up_amount(1, setKillCycles)
                                move_amount(graphics(r), "up", 1)
                                Application.DoEvents()
                            End While
                        Else
                            containers(1).pb.BringToFront()
                            containers(2).pb.BringToFront()

                            ' The right bin: the item is carried to 60 pixels above the container
                            ' top, released, and then falls alone until its top is below both
                            ' container tops.
                            While graphics(r).pb.Top < (containers(1).pb.Top - 60)
                                hand.move_down_amount(1, setKillCycles)
                                move_amount(graphics(r), "down", 1)

                            End While

                            form_hand_open(itemStartXoffset(1))

                            graphics(r).pb.BringToFront()
                            containers(1).pb.BringToFront()
                            containers(2).pb.BringToFront()

                            While (graphics(r).pb.Top < containers(1).pb.Top) Or (graphics(r).pb.Top < containers(2).pb.Top)
                                move_amount(graphics(r), "down", 1)
                                kill_time(setKillCycles / 2)
                                Application.DoEvents()
                            End While

                            ' The item is hidden but keeps its index. r is only reset when another
                            ' item is brought in (c < 7).
                            graphics(r).pb.Visible = False

                            .SoundLocation = appPath & "aobj_garbage_collide.wav"
                            .Load()
                            .PlaySync()

                            .SoundLocation = appPath & "aobj_say_very_good.wav"
                            .Load()
                            .PlaySync()

                            While picHand.Top > scans(stopNum).y
                                hand.move_up_amount(1, setKillCycles / 2)
                                Application.DoEvents()
                            End While

                            'Update the movement array to go to next item
                            '*********************************************************
                            c = c + 1
                            'Animate a new item coming on the conveyer
                            If c < 7 Then

                                '*************************************************************************
                                'Animate conveyer turning on

                                picBack1.Left = 1
                                picBack1.Top = 550
                                ' The previous conveyer bitmap is disposed before loading the next
                                ' one, which releases the file handle and memory that
                                ' Image.FromFile holds.
                                If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                                picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_active.jpg")
                                picBack1.Visible = True
                                '*************************************************************************
                                .SoundLocation = appPath & "aobj_conveyer.wav"
                                .Load()
                                .PlayLooping()

                                'Get items on conveyer
                                While graphics(c).pb.Left < scans(1).x
                                    graphics(c).pb.Left += 1
                                    kill_time(setKillCycles)
                                    Application.DoEvents()
                                End While

                                .Stop()

                                'Animate conveyer off
                                '*************************************************************************
                                picBack1.Left = 1
                                picBack1.Top = 550
                                If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                                picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
                                picBack1.Visible = True
                                '*************************************************************************
                                board(1).hasPeg = c
                                r = 0
                                '**************************************************************
                            End If

                        End If
                    Else
                        ' Enter at a bin with nothing in hand: the hand reaches down to the bin
                        ' rim, closes on nothing, says no pickup, reopens and rises back.
                        BADSTAT()
                        While (picHand.Top + hand.getheight) < containers(1).pb.Top
                            hand.move_down_amount(1, setKillCycles)
                        End While

                        form_hand_close(10)
                        .SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        .Load()
                        .PlaySync()

                        form_hand_open(10)

                        While picHand.Top > scans(stopNum).y
                            hand.move_up_amount(1, setKillCycles)
                        End While
                    End If
                End If

                'Endgame
                '*************************************************************************
                endgame = True
                activityEndTime = Now()

                If c < 7 Then
                    endgame = False
                End If
                If endgame Then Exit While
            End While


        End With

        ' Reached only through the end of the game, since escape returns before this, so the
        ' finished status, statistics and reward screen follow a complete sort.
        activityStatus = "Finished the activity"
        write_stats()
        Reward_Screen()


    End Sub 'Recycling

End Class 'Form1
