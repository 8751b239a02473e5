' Runs two single-switch activities on the form, each a blocking loop that handles one input per
' turn: a step press moves a hand sprite to the next fixed stop in scanArray, and an enter press
' acts at the current stop. Both keep the same state: Dest is the index in g of the graphic the
' hand carries (0 when empty), PB(stop).hasPeg is the graphic resting at a stop (0 when none), and
' scanLoc is the current stop. grocery_5 feeds five shuffled items one at a time along a conveyor
' to stop 1, to be bagged at stop 2; Ring_Sizes_3 has three rings at stops 1 to 3 that must go
' onto the base at stop 4 in order of their color value. Each resets the activity statistics at
' the start, calls write_stats on escape or on finishing, and calls Reward_Screen only after
' finishing.
Option Strict Off
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Two stops are used: 1 at the end of the conveyor, where an item is picked up or set back,
    ''' and 2 above the bag. scanLoc only ever holds 1 or 2, wrapping from 2 back to 1.
    ''' </summary>
    Sub grocery_5()
        Dim dragStartP, Dest, currentItem, i, k As Integer
        Dim tmp2(6) As Integer
        Dim scanArray() As scanStops
        ' Indices 0 to 2; only 1 and 2 are used as stops.
        ReDim scanArray(2)
        Dim doneActivity As Boolean
        Dim currentPeg() As Integer
        Dim handObject As hand
        Dim PB() As pegboardInfo
        Dim peg() As pegInfo
        Dim g() As graphic
        Dim b() As graphic
        Dim c() As String
        Dim baseimg() As String
        ReDim c(6)
        ReDim baseimg(6)
        ReDim currentPeg(1)

        clearPicBoxes()

        up_pressed = True
        pressed_esc = False

        With FrameActivity
            .Visible = False
            .Left = (Me.Width - .Width) / 2
            .Top = (Me.Height - .Height) / 2
            .Visible = True
        End With

        Dim A As Boolean
        Dim startDest As Integer
        Dim BB, shuffle As Boolean

        Dim player As New System.Media.SoundPlayer
        LabelActivity.Text = "Put all of the groceries into the bag"


        shuffle = False
        BB = False
        A = False
        doneActivity = False
        startDest = 550

        ' Only stop 1 is cleared here; stop 2 is filled once the bag and the hand exist, since its
        ' x depends on both.
        For i = 1 To 1
            scanArray(i).x = 0
            scanArray(i).y = 0
            currentPeg(i) = 10
        Next

        Me.Show()
        Application.DoEvents()

        ' g holds the five items at 1 to 5 and b holds the bag at 1; index 0 and the extra slots
        ' stay unused. PB(1) through PB(5) start as 1 through 5, but only PB(1) is read as a stop,
        ' so item 1 is the first one waiting at stop 1.
        ReDim g(5)
        ReDim b(6)
        ReDim peg(6)
        ReDim PB(6)
        c(1) = "grocery_coke.jpg"
        g(1).color = "grocery"
        PB(1).hasPeg = 1

        c(2) = "grocery_peanut_butter.jpg"
        g(2).color = "grocery"
        PB(2).hasPeg = 2

        c(3) = "grocery_mustard.jpg"
        g(3).color = "grocery"
        PB(3).hasPeg = 3

        c(4) = "grocery_coffee.jpg"
        g(4).color = "grocery"
        PB(4).hasPeg = 4

        c(5) = "grocery_pickles.jpg"
        g(5).color = "grocery"
        PB(5).hasPeg = 5

        baseimg(1) = "grocery_bag.jpg"
        PB(5).requiredColor = "grocery"

        Randomize()

        shuffle = True  ' RANDOMIZE
        If shuffle Then
            For i = 1 To 5
                ' Rnd is in [0, 1), so k falls in 1 to 5; Rnd 0.73 gives Int(4.65) = 4. File name
                ' and color swap together, so each slot keeps a matching pair; since every color
                ' is "grocery", only the order of the pictures changes.
                k = Int((5 * Rnd()) + 1)
                switchStrings(c(i), c(k))
                switchStrings(g(i).color, g(k).color)
            Next i
        End If

        set_file(appPath & c(1), 1, g(1), 0, 0)
        set_file(appPath & c(2), 2, g(2), 0, 0)
        set_file(appPath & c(3), 3, g(3), 0, 0)
        set_file(appPath & c(4), 4, g(4), 0, 0)
        set_file(appPath & c(5), 5, g(5), 0, 0)
        set_file(appPath & baseimg(1), 6, b(1), 112, 60)
        ' The bag is placed at x 500 with its bottom edge at y 650.
        set_location(500, 650 - b(1).pb.Height, b(1).pb)
        picBack1.Left = 1
        picBack1.Top = 600
        ' picBack1 is the conveyor: its top edge at 600 is the surface items rest on, and its
        ' picture switches to the active rollers only while an item is moving.
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True
        ' All five items start at the same spot, x = -86 on the belt top. Only g(currentItem) is slid
        ' in, and the rest wait there.
        set_location(-86, picBack1.Top - g(1).pb.Height, g(1).pb)
        set_location(-86, picBack1.Top - g(2).pb.Height, g(2).pb)
        set_location(-86, picBack1.Top - g(3).pb.Height, g(3).pb)
        set_location(-86, picBack1.Top - g(4).pb.Height, g(4).pb)
        set_location(-86, picBack1.Top - g(5).pb.Height, g(5).pb)


        dragStartP = 30
        Hand_Filename = "hand_medium"
        Timer_Hand.Interval = 25
        ' Hand speed throughout comes from setKillCycles, passed as the delay to each hand move;
        ' dividing it by 8 or 16 makes the return sweep to stop 1 faster.
        handObject = New hand(3, dragStartP, "open", "hand_medium", 65, 165)

        scanArray(1).x = 170
        scanArray(1).y = dragStartP
        ' Stop 2's x is derived from the bag's left edge plus its XoffSet, less the hand's own X
        ' offset and a further 50.
        scanArray(2).x = b(1).pb.Left + b(1).XoffSet - handObject.getXOffSet - 50
        scanArray(2).y = dragStartP

        For i = 1 To 5
            showGraphic(g(i))
        Next i
        For i = 1 To 1
            showGraphic(b(i))
        Next


        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"

        Application.DoEvents()
        player.SoundLocation = appPath & "announce_groceries.wav"
        player.Load()
        ' PlaySync blocks until the announcement ends, so the hand does not move before it
        ' finishes.
        player.PlaySync()
        ' The hand starts at stop 1, so scanLoc begins at 1 to match.
        handObject.move_right_until(scanArray(1).x - handObject.getXOffSet, setKillCycles)
        Dim scanLoc As Integer
        scanLoc = 1


        player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()

        ' currentItem is both the index into g of the item now on the conveyor and the count of items
        ' brought in. It is 1 for the first item and reaches 6 after the fifth is bagged, which
        ' ends the loop.
        currentItem = 0


        '분리선
        currentItem = currentItem + 1
        picBack1.Left = 1
        picBack1.Top = 600
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True
        player.SoundLocation = appPath & "aobj_conveyer.wav" : player.Load() : player.PlayLooping()
        ' Slides the first item one pixel per pass, pausing with kill_time and pumping events,
        ' until its left edge reaches stop 1 at x 170; from -86 that is 256 passes. The belt sound
        ' loops only for this slide.
        While g(currentItem).pb.Left < scanArray(1).x
            g(currentItem).pb.Left = g(currentItem).pb.Left + 1
            kill_time(setKillCycles)
            Application.DoEvents()
        End While
        player.Stop()
        picBack1.Left = 1
        picBack1.Top = 600
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
        picBack1.Visible = True

        While (1)
            'Wait for button press
            Application.DoEvents()
            ' Each pass handles one input: escape ends the activity unfinished, any press other
            ' than enter advances the stop, and enter falls through to the action at the current
            ' stop.
            wait_for_step()
            Application.DoEvents()

            ' user pressed the escape key - exit
            If pressed_esc Then
                ' activityStatus still reads "Did not finish the activity" here, so the stats
                ' record an unfinished run.
                activityEndTime = Now
                write_stats()
                Exit Sub
            End If

            If pressed_enter Then
                ' Only enter presses are counted for the stats; stepping presses are not.
                activityNumPresses = activityNumPresses + 1

                player.SoundLocation = appPath & "aobj_enter_pressed.wav" : player.Load() : player.Play()

            Else
                scanLoc = scanLoc + 1
                ' Stepping past stop 2 wraps to stop 1, with a looping sound that plays only while
                ' the hand sweeps back.
                If scanLoc > 2 Then
                    scanLoc = 1
                    player.SoundLocation = appPath & "aobj_scan_to_beginning.wav" : player.Load() : player.PlayLooping()

                    If Dest = 0 Then

                        ' With nothing held only the hand returns; its left edge stops at stop 1's
                        ' x less the hand offset, the same target used when moving right.
                        handObject.move_left_until(scanArray(scanLoc).x - handObject.getXOffSet, setKillCycles / 8)

                    Else

                        ' A held item travels with the hand one pixel at a time, so the two keep
                        ' their relative position.
                        While picHand.Left > scanArray(scanLoc).x - handObject.getXOffSet
                            handObject.move_left_amount(1, setKillCycles / 16)
                            move_amount(g(Dest), "left", 1)
                        End While

                    End If

                    player.Stop()

                End If
                ' After a wrap the hand is already at stop 1, so this loop only covers any
                ' remaining gap. Stop 1 is compared with the hand offset subtracted and stop 2
                ' without it, because that offset is already built into scanArray(2).x.
                If scanLoc = 1 Then

                    player.SoundLocation = appPath & "aobj_hand_next.wav" : player.Load() : player.Play()

                    While picHand.Left < scanArray(scanLoc).x - handObject.getXOffSet

                        If Dest > 0 Then
                            handObject.move_right_amount(1, setKillCycles)
                            move_amount(g(Dest), "right", 1)
                        Else
                            handObject.move_right_amount(1, setKillCycles)
                        End If

                    End While
                Else
                    player.SoundLocation = appPath & "aobj_hand_next.wav" : player.Load() : player.Play()
                    While picHand.Left < scanArray(scanLoc).x

                        If Dest > 0 Then
                            handObject.move_right_amount(1, setKillCycles)
                            move_amount(g(Dest), "right", 1)
                        Else
                            handObject.move_right_amount(1, setKillCycles)
                        End If

                    End While
                End If


                player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()
                Continue While
            End If

            '======================================================

            If scanLoc >= 1 And scanLoc <= 1 Then
                ' Stop 1 has four cases: item there and hand empty (pick up), item there and hand
                ' full (collision), stop empty and hand empty (wrong press), stop empty and hand
                ' full (set the item back).
                If PB(scanLoc).hasPeg > 0 Then
                    If Dest = 0 Then
                        Dest = PB(scanLoc).hasPeg
                        ' The hand descends until its grip point, found from the hand's Y offset,
                        ' meets the item's top plus its YoffSet, then closes and rises to travel
                        ' height with the item in tow.
                        handObject.move_down_until(g(Dest).pb.Top + g(Dest).YoffSet - handObject.getYOffSet, setKillCycles)
                        form_hand_close(currentPeg(1))
                        player.SoundLocation = appPath & "aobj_grab_peg.wav" : player.Load() : player.Play()
                        While picHand.Top > scanArray(scanLoc).y
                            handObject.move_up_amount(1, setKillCycles)
                            move_amount(g(Dest), "up", 1)
                            PB(scanLoc).hasPeg = 0
                        End While


                    Else
                        BADSTAT()
                        k = 0
                        ' The held item is lowered until its bottom touches the top of the one
                        ' already at the stop, counting the pixels in k, then raised by exactly k
                        ' so the hand ends where it began; the item stays held.
                        While (g(Dest).pb.Top + g(Dest).pb.Height < g(PB(scanLoc).hasPeg).pb.Top)
                            handObject.move_down_amount(1, setKillCycles)
                            move_amount(g(Dest), "down", 1)
                            k = k + 1
                        End While
                        player.SoundLocation = appPath & "aobj_coin_collide.wav" : player.Load() : player.PlaySync()
                        player.SoundLocation = appPath & "aobj_say_peg_in_way.wav" : player.Load() : player.PlaySync()
                        For i = 1 To k
                            handObject.move_up_amount(1, setKillCycles)
                            move_amount(g(Dest), "up", 1)
                        Next i
                    End If

                Else
                    If Dest = 0 Then

                        BADSTAT()


                        ' With nothing to grab, the hand dips to 200 pixels above where item 1's
                        ' top would rest on the belt, closes on nothing, and goes back up.
                        handObject.move_down_until(picBack1.Top - g(1).pb.Height - 200, setKillCycles)
                        form_hand_close(10)
                        player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                        form_hand_open(10)
                        handObject.move_up_until(scanArray(scanLoc).y, setKillCycles)

                    Else
                        ' Setting an item back: it is lowered until its bottom reaches the belt
                        ' top, then recorded as waiting at stop 1 and released, so the next enter
                        ' there picks it up again.
                        While (g(Dest).pb.Top + g(Dest).pb.Height < picBack1.Top)
                            handObject.move_down_amount(1, setKillCycles)
                            move_amount(g(Dest), "down", 1)
                        End While
                        PB(scanLoc).hasPeg = Dest
                        Dest = 0
                        player.SoundLocation = appPath & "aobj_garbage_collide.wav" : player.Load() : player.PlaySync()

                        form_hand_open(currentPeg(1))
                        While picHand.Top > scanArray(scanLoc).y
                            handObject.move_up_amount(1, setKillCycles)
                        End While

                    End If
                End If


            End If


            If scanLoc >= 2 And scanLoc <= 2 Then

                If Dest > 0 Then
                    ' The drop: the hand lowers the item until its top is 40 pixels above the
                    ' bag's top, then lets go.
                    b(1).pb.BringToFront()
                    While (g(Dest).pb.Top < b(1).pb.Top - 40)
                        handObject.move_down_amount(1, setKillCycles) : move_amount(g(Dest), "down", 1)
                    End While
                    form_hand_open(currentPeg(1))
                    ' The item is brought forward and then the bag over it, so the bag covers the
                    ' item while it falls the last 40 pixels alone; once its top reaches the bag
                    ' top it is hidden for good.
                    g(Dest).pb.BringToFront()
                    b(1).pb.BringToFront()
                    While (g(Dest).pb.Top < b(1).pb.Top)
                        move_amount(g(Dest), "down", 1)
                        kill_time(setKillCycles)
                    End While
                    g(Dest).pb.Visible = False

                    player.SoundLocation = appPath & "aobj_paper_bag.wav" : player.Load() : player.PlaySync()
                    player.SoundLocation = appPath & "aobj_say_very_good.wav" : player.Load() : player.PlaySync()

                    While picHand.Top > scanArray(scanLoc).y
                        handObject.move_up_amount(1, setKillCycles)
                    End While

                    ' Counting the bagged item moves currentItem to the next index in g, whose
                    ' picture is still waiting at x -86.
                    currentItem = currentItem + 1
                    If currentItem < 6 Then
                        picBack1.Left = 1
                        picBack1.Top = 600
                        ' Image.FromFile keeps its file open until the image is disposed, so the
                        ' old conveyor picture is disposed before each swap.
                        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_active.jpg")
                        picBack1.Visible = True
                        player.SoundLocation = appPath & "aobj_conveyer.wav" : player.Load() : player.PlayLooping()
                        While g(currentItem).pb.Left < scanArray(1).x
                            g(currentItem).pb.Left = g(currentItem).pb.Left + 1
                            kill_time(setKillCycles)
                            Application.DoEvents()
                        End While
                        player.Stop()
                        picBack1.Left = 1
                        picBack1.Top = 600
                        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                        picBack1.Image = System.Drawing.Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
                        picBack1.Visible = True
                        ' This marks the new item as waiting at stop 1 and empties the hand. When
                        ' currentItem reaches 6, neither happens and the loop ends below.
                        PB(1).hasPeg = currentItem
                        Dest = 0
                    End If
                Else
                    ' Each wrong press calls BADSTAT: enter with an empty hand at either stop, or
                    ' with an item held over an occupied stop.
                    BADSTAT()
                    ' Empty hand at the bag: the hand descends until its bottom meets the bag's
                    ' top, closes on nothing, and rises again.
                    While (picHand.Top + handObject.getheight < b(1).pb.Top)
                        handObject.move_down_amount(1, setKillCycles)
                    End While

                    form_hand_close(10)
                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                    form_hand_open(10)
                    While picHand.Top > scanArray(scanLoc).y
                        handObject.move_up_amount(1, setKillCycles)
                    End While
                End If

            End If



            ' This check runs after every enter press, including wrong ones.
            doneActivity = True
            activityEndTime = Now
            ' The activity is finished only once currentItem is 6, when all five items are bagged.
            If currentItem < 6 Then doneActivity = False
            If doneActivity Then
                Exit While
            End If

        End While

        ' Reached only through the Exit While, so the finished status is written once.
        activityStatus = "Finished the activity"
        write_stats()

        Reward_Screen()

    End Sub

    ''' <summary>
    ''' Stops 1 to 3 sit over the three rings and stop 4 over the base; scanLoc wraps from 4 back to
    ''' 1. A ring may be put back on any empty ring stop, not only its own, because the put-back
    ''' records Dest at whichever stop the hand is over.
    ''' </summary>
    Sub Ring_Sizes_3()
        Dim tmp2(6) As Integer
        Dim dragStartP, Dest, i, k As Integer
        Dim scanArray(4) As scanStops
        Dim doneActivity As Boolean
        Dim currentPeg() As Integer
        Dim handObject As hand
        Dim PB() As pegboardInfo
        Dim peg() As pegInfo
        Dim compCurPeg As Integer
        Dim g() As graphic
        Dim b() As graphic
        Dim c(3) As String
        Dim baseimg(4) As String
        Dim tmp_y As Object
        GC.Collect()
        ' tmp_y is the y where the bottom of the next ring placed on the base lands; it starts at
        ' 560 and shrinks by each placed ring's height, so the stack grows upward. With rings 60
        ' and 45 high, the first lands with its bottom at 560, the second at 500, the third at
        ' 455.
        tmp_y = 560

        ' compCurPeg counts rings placed on the base; the next ring accepted must have color value
        ' compCurPeg + 1.
        compCurPeg = 0


        ' Slots 1 to 4 are set to 10 below and passed, by ring index, to form_hand_close and
        ' form_hand_open.
        ReDim currentPeg(6)

        Dim ringSize As Integer
        Dim next_ring As Integer

        clearPicBoxes()

        up_pressed = True
        pressed_esc = False


        With FrameActivity
            .Visible = False
            .Left = (Me.Width - .Width) / 2
            .Top = (Me.Height - .Height) / 2
            .Visible = True
        End With

        Dim A As Boolean
        Dim startDest, scanLoc As Integer
        Dim BB, shuffle As Boolean

        Dim player As New System.Media.SoundPlayer
        LabelActivity.Text = "Put the rings on the peg from largest on the bottom to the smallest on top"

        shuffle = False
        BB = False
        A = False
        doneActivity = False
        startDest = 500


        For i = 1 To 4
            scanArray(i).x = 0
            scanArray(i).y = 0
            currentPeg(i) = 10
        Next

        Me.Show()
        Application.DoEvents()



        ' g(1..3) are the rings and b(1) the base. Colors "1", "2" and "3" match the files
        ' rings_1_1, rings_2_1 and rings_3_1, and the shuffle swaps name and color together, so
        ' Val(color) always names the ring's own frame set.
        ReDim g(3)
        ReDim b(4)
        ReDim peg(4)
        ReDim PB(4)
        c(1) = "rings_1_1.jpg"
        g(1).color = "1"
        PB(1).hasPeg = 1

        c(2) = "rings_2_1.jpg"
        g(2).color = "2"
        PB(2).hasPeg = 2

        c(3) = "rings_3_1.jpg"
        g(3).color = "3"
        PB(3).hasPeg = 3

        baseimg(1) = "ring_sizes_base.jpg"
        PB(4).requiredColor = "ring"

        Randomize()
        shuffle = True
        If shuffle Then
            For i = 1 To 3
                ' k is 1 to 3; Rnd 0.5 gives Int(2.5) = 2.
                k = Int((3 * Rnd()) + 1)
                switchStrings(c(i), c(k))
                switchStrings(g(i).color, g(k).color)
            Next i
        End If
        picBack1.Left = 10
        picBack1.Top = 600
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "ring_sizes_table.jpg")
        picBack1.Visible = True
        set_file(appPath & c(1), 1, g(1), 0, 0)
        set_file(appPath & c(2), 2, g(2), 0, 0)
        set_file(appPath & c(3), 3, g(3), 0, 0)
        set_file(appPath & baseimg(1), 4, b(1), 112, 60)
        ' Rings stand with their bottoms on the table top at 600, at x 10, 245 and 480, and the
        ' base at 720; each graphic keeps its x after the shuffle, and only its picture and value
        ' change.
        set_location(10, picBack1.Top - g(1).pb.Height, g(1).pb)
        set_location(245, picBack1.Top - g(2).pb.Height, g(2).pb)
        set_location(480, picBack1.Top - g(3).pb.Height, g(3).pb)
        set_location(720, picBack1.Top - b(1).pb.Height, b(1).pb)


        dragStartP = 80
        Hand_Filename = "suction"
        Timer_Hand.Interval = 25
        handObject = New hand(3, dragStartP, "open", "suction", 74, 150)
        For i = 1 To 3
            ' Each stop centers the hand over its graphic: a ring 200 wide at x 245 with a hand 74
            ' wide gives 245 + 63 = 308. All four stops share the same height.
            scanArray(i).x = g(i).pb.Left + (g(i).pb.Width - picHand.Width) / 2
            scanArray(i).y = dragStartP - handObject.getXOffSet + 50
        Next
        For i = 4 To 4
            ' b(i - 3) maps stop 4 to the base in b(1).
            scanArray(i).x = b(i - 3).pb.Left + (b(i - 3).pb.Width - picHand.Width) / 2
            scanArray(i).y = dragStartP - handObject.getXOffSet + 50
        Next

        For i = 1 To 3
            showGraphic(g(i))
        Next
        For i = 1 To 1
            showGraphic(b(i))
        Next


        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"

        Application.DoEvents()
        player.SoundLocation = appPath & "announce_rings.wav"
        player.Load()
        player.PlaySync()
        ' The stop x here already includes the centering, so unlike the grocery activity no hand
        ' offset is subtracted.
        handObject.move_right_until(scanArray(1).x, setKillCycles)

        scanLoc = 1

        player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()

        While (1)
            'Wait for button press
            Application.DoEvents()
            wait_for_step()
            Application.DoEvents()

            ' user pressed the escape key - exit
            If pressed_esc Then
                activityEndTime = Now
                write_stats()
                Exit Sub
            End If

            If pressed_enter Then
                activityNumPresses = activityNumPresses + 1

                player.SoundLocation = appPath & "aobj_enter_pressed.wav" : player.Load() : player.Play()

            Else
                scanLoc = scanLoc + 1
                ' Stepping past stop 4 returns to stop 1; the sweep left aims 4 pixels short of
                ' stop 1, and the move right below closes that gap, carrying any held ring along.
                If scanLoc > 4 Then
                    scanLoc = 1
                    player.SoundLocation = appPath & "aobj_scan_to_beginning.wav" : player.Load() : player.PlayLooping()

                    If Dest = 0 Then

                        handObject.move_left_until(scanArray(scanLoc).x - 4, setKillCycles / 8)

                    Else

                        While picHand.Left > scanArray(scanLoc).x - 4
                            handObject.move_left_amount(1, setKillCycles / 16)
                            move_amount(g(Dest), "left", 1)
                        End While

                    End If

                    player.Stop()

                End If


                player.SoundLocation = appPath & "aobj_hand_next.wav" : player.Load() : player.Play()
                While picHand.Left < scanArray(scanLoc).x

                    If Dest > 0 Then
                        handObject.move_right_amount(1, setKillCycles)
                        move_amount(g(Dest), "right", 1)
                    Else
                        handObject.move_right_amount(1, setKillCycles)
                    End If

                End While


                player.SoundLocation = appPath & "aobj_scan_noise.wav" : player.Load() : player.Play()
                Continue While
            End If

            '======================================================


            If scanLoc >= 1 And scanLoc <= 3 Then
                ' Ring stops 1 to 3 use the same four cases as the grocery conveyor stop, adding
                ' the flip animation on pickup and put-back.
                If PB(scanLoc).hasPeg > 0 Then
                    If Dest = 0 Then
                        Dest = PB(scanLoc).hasPeg
                        ' ringSize is read from the held ring's color so the animation frames
                        ' match that ring.
                        ringSize = Val(g(Dest).color)
                        handObject.move_down_until(g(Dest).pb.Top + g(Dest).YoffSet - handObject.getYOffSet, setKillCycles)
                        form_hand_close(currentPeg(Dest))

                        player.SoundLocation = appPath & "aobj_grab_peg.wav" : player.Load() : player.Play()
                        While picHand.Top > scanArray(scanLoc).y
                            handObject.move_up_amount(1, setKillCycles)
                            move_amount(g(Dest), "up", 1)
                            PB(scanLoc).hasPeg = 0
                        End While
                        player.SoundLocation = appPath & "rings_flip.wav" : player.Load() : player.Play()
                        Timer_Hand.Interval = 30
                        Show_Next_Frame = False

                        ' Eight frames are shown in turn; each is loaded, painted with Refresh,
                        ' and held until Show_Next_Frame turns True, with Timer_Hand set to 30 and
                        ' started for each frame. The flag is reset before the loop and after each
                        ' frame. The interval stays 30 afterwards.
                        For i = 1 To 8

                            Timer_Hand.Start()

                            ' Str puts a leading space before a positive number, hence the
                            ' trimming. ringSize 2 and frame 5 give "rings_2_5.jpg". Frames 1 to 8
                            ' play on pickup.
                            If g(Dest).pb.Image IsNot Nothing Then g(Dest).pb.Image.Dispose()
                            g(Dest).pb.Image = Image.FromFile(appPath & "rings_" & LTrim(RTrim(Str(ringSize))) & "_" & _
                                     LTrim(RTrim(Str(i))) & ".jpg")

                            g(Dest).pb.Refresh()
                            While Show_Next_Frame = False
                                Application.DoEvents()
                            End While
                            Show_Next_Frame = False
                            Timer_Hand.Stop()
                        Next
                        player.Stop()

                    Else
                        BADSTAT()
                        k = 0
                        ' Same collision as at the conveyor: lower by k pixels until touching the
                        ' ring at the stop, then raise by k; the ring stays held.
                        While (g(Dest).pb.Top + g(Dest).pb.Height < g(PB(scanLoc).hasPeg).pb.Top)
                            handObject.move_down_amount(1, setKillCycles)
                            move_amount(g(Dest), "down", 1)
                            k = k + 1
                        End While
                        player.SoundLocation = appPath & "aobj_garbage_collide.wav" : player.Load() : player.PlaySync()
                        player.SoundLocation = appPath & "aobj_say_peg_in_way.wav" : player.Load() : player.PlaySync()
                        For i = 1 To k
                            handObject.move_up_amount(1, setKillCycles)
                            move_amount(g(Dest), "up", 1)
                        Next i
                    End If

                Else
                    If Dest = 0 Then

                        BADSTAT()


                        handObject.move_down_until(picBack1.Top - g(1).pb.Height - 200, setKillCycles)
                        form_hand_close(10)
                        player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                        form_hand_open(10)
                        handObject.move_up_until(scanArray(scanLoc).y, setKillCycles)

                    Else
                        ' Put-back plays the same frames in reverse, 8 down to 1, so the ring
                        ' shows its first frame again before it is lowered onto the table.
                        ringSize = Val(g(Dest).color)

                        player.SoundLocation = appPath & "rings_flip.wav" : player.Load() : player.Play()
                        Timer_Hand.Interval = 30
                        Show_Next_Frame = False

                        For i = 8 To 1 Step -1

                            Timer_Hand.Start()

                            If g(Dest).pb.Image IsNot Nothing Then g(Dest).pb.Image.Dispose()
                            g(Dest).pb.Image = Image.FromFile(appPath & "rings_" & LTrim(RTrim(Str(ringSize))) & "_" & _
                                     LTrim(RTrim(Str(i))) & ".jpg")

                            g(Dest).pb.Refresh()
                            While Show_Next_Frame = False
                                Application.DoEvents()
                            End While
                            Show_Next_Frame = False
                            Timer_Hand.Stop()
                        Next
                        player.Stop()
                        While g(Dest).pb.Top + g(Dest).pb.Height < picBack1.Top
                            handObject.move_down_amount(1, setKillCycles)
                            move_amount(g(Dest), "down", 1)
                        End While
                        PB(scanLoc).hasPeg = Dest
                        Dest = 0
                        player.SoundLocation = appPath & "aobj_garbage_collide.wav" : player.Load() : player.PlaySync()

                        ' hasPeg now holds the ring's index, so currentPeg is indexed by that ring
                        ' just as on pickup.
                        form_hand_open(currentPeg(PB(scanLoc).hasPeg))
                        While picHand.Top > scanArray(scanLoc).y
                            handObject.move_up_amount(1, setKillCycles)
                        End While

                    End If
                End If


            End If

            If scanLoc >= 4 And scanLoc <= 4 Then

                If Dest > 0 Then
                    ' A ring out of order is refused: it stays in the hand at travel height and
                    ' the counter does not move. The first accepted ring must have value 1, then
                    ' 2, then 3.
                    If Val(g(Dest).color) <> compCurPeg + 1 Then
                        BADSTAT()
                        player.SoundLocation = appPath & "aobj_say_bigger_ring.wav" : player.Load() : player.PlaySync()
                    Else
                        next_ring = 40
                        form_hand_open(currentPeg(Dest))
                        g(Dest).pb.BringToFront()
                        compCurPeg = compCurPeg + 1

                        ' The ring drops alone from the open hand until its bottom reaches tmp_y,
                        ' landing on the base or on the last ring placed.
                        While g(Dest).pb.Top + g(Dest).pb.Height < tmp_y
                            move_amount(g(Dest), "down", 1)
                            kill_time(setKillCycles)
                            Application.DoEvents()
                        End While

                        ' tmp_y rises by this ring's height for the next one.
                        tmp_y = tmp_y - g(Dest).pb.Height
                        player.Stop()
                        player.SoundLocation = appPath & "aobj_garbage_collide.wav" : player.Load() : player.PlaySync()
                        player.SoundLocation = appPath & "aobj_say_very_good.wav" : player.Load() : player.PlaySync()
                        ' PB(4) keeps only the most recent ring; placed rings are never picked up
                        ' again, since stop 4 has no pickup branch.
                        PB(scanLoc).hasPeg = Dest
                        Dest = 0
                        While picHand.Top > scanArray(scanLoc).y
                            handObject.move_up_amount(1, setKillCycles)
                        End While
                    End If
                Else
                    ' An empty hand at the base only plays the message; unlike the other
                    ' empty-hand presses it is not passed to BADSTAT.
                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav" : player.Load() : player.PlaySync()
                End If
            End If

            doneActivity = True
            activityEndTime = Now
            ' All three rings placed means compCurPeg is 3.
            If compCurPeg < 3 Then doneActivity = False
            If doneActivity Then
                Exit While
            End If

        End While

        activityStatus = "Finished the activity"
        write_stats()



        Reward_Screen()


    End Sub
End Class
