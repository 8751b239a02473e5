' Runs the shape-sorting activity: six shuffled picture objects arrive one at a time on a
' conveyor, and the player steps a hand across three stops (the pickup spot and two shuffled
' containers, one round and one square) and selects to pick up, drop or place. Shape_Sorting sets
' up the graphics and stops, slides the first object in, then loops on wait_for_step:
' pressed_enter selects at the current stop, any other input moves to the next stop, and
' pressed_esc leaves early. grab_peg holds the carried object's index (0 for none),
' permPegLocation(1).hasPeg holds the object waiting at the pickup stop, and count numbers the
' object in play. Each correct placement brings in the next object, and after the sixth the stats
' are written and the reward screen is shown.
Option Explicit On

Imports System.Media

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs synchronously on the UI thread, so the screen stays responsive only through the
    ''' Application.DoEvents calls in its movement loops. It returns either on escape or after all
    ''' six objects are placed.
    ''' </summary>
    Public Sub Shape_Sorting()
        Dim count As Integer
        Dim checkSymbols(6) As Integer

        ' Hand stops, indexed 1 to 3: 1 is the pickup spot over the conveyor, and 2 and 3 are over
        ' the first and second containers. Index 0 is not used.
        Dim scans(3) As scanStops
        Dim done As Boolean
        ' Index into tempGraphicLocation of the object the hand carries, or 0 when the hand is
        ' empty. Only one object can be carried at a time.
        Dim grab_peg As Integer
        ' Current hand stop, from 1 to 3. A step past 3 wraps it back to 1.
        Dim scanLoc As Integer
        Dim i As Integer
        Dim j As Integer
        Dim handObject As hand
        ' Slot 1's hasPeg is the object waiting at the pickup stop (0 if none). Slots 7 and 8 hold
        ' the shape that each container accepts.
        Dim permPegLocation() As pegboardInfo
        Dim tempPegLocation() As pegInfo
        ' The six objects. Their .color field holds the shape category, "round" or "square", which
        ' is compared with a container's requiredColor.
        Dim tempGraphicLocation() As graphic
        Dim holeGraphicLocation() As graphic
        Dim min_y As Integer
        Dim pictureFilenames() As String
        Dim baseFilenames() As String
        ' Only index 1 is used. It is set to 10 below and used as the hand closing and opening
        ' amount when grabbing and releasing.
        Dim closeAmount() As Integer
        Dim Random_Shapes As Boolean
        Dim Random_Holes As Boolean
        Dim frequency As Integer
        Dim redone As Boolean
        Dim player As New SoundPlayer

        ReDim pictureFilenames(6)
        ReDim baseFilenames(6)
        ReDim closeAmount(1)

        clearPicBoxes()
        ' pressed_esc is cleared so that an escape left over from earlier does not end this
        ' activity at its first check.
        up_pressed = True
        pressed_esc = False

        FrameActivity.Visible = False
        ' Centres the frame on the form. For example, a form 1024 wide and a frame 600 wide give
        ' Left = 212.
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2

        FrameActivity.Visible = True

        LabelActivity.Text = "Put the objects into their same shaped containers"

        Random_Shapes = False
        Random_Holes = False

        redone = False
        done = False
        frequency = 500
        ' Runs once, setting up stop 1 and closeAmount(1). Stops 2 and 3 are filled in after the
        ' hand exists, because they depend on its offset.
        For i = 1 To 1
            scans(i).x = 0
            scans(i).y = 0
            closeAmount(i) = 10
        Next i

        ' Shows the form and pumps messages so it paints before the images below are loaded.
        Me.Show()
        Application.DoEvents()

        ReDim tempGraphicLocation(6)
        ReDim holeGraphicLocation(8)
        ReDim tempPegLocation(6)
        ReDim permPegLocation(8)

        ' Each object's picture and shape are set at the same index, so the shuffle below can swap
        ' them as a pair. The initial hasPeg values simply equal the index.
        pictureFilenames(1) = "shapes_ball.jpg"
        tempGraphicLocation(1).color = "round"
        permPegLocation(1).hasPeg = 1
        pictureFilenames(2) = "shapes_block.jpg"
        tempGraphicLocation(2).color = "square"
        permPegLocation(2).hasPeg = 2
        pictureFilenames(3) = "shapes_dice.jpg"
        tempGraphicLocation(3).color = "square"
        permPegLocation(3).hasPeg = 3
        pictureFilenames(4) = "shapes_cookie.jpg"
        tempGraphicLocation(4).color = "round"
        permPegLocation(4).hasPeg = 4
        pictureFilenames(5) = "shapes_saltine.jpg"
        tempGraphicLocation(5).color = "square"
        permPegLocation(5).hasPeg = 5
        pictureFilenames(6) = "shapes_apple.jpg"
        tempGraphicLocation(6).color = "round"
        permPegLocation(6).hasPeg = 6
        ' Container base images 1 and 2 pair with permPegLocation slots 7 and 8. Stop 2 later
        ' checks slot 7 and stop 3 checks slot 8.
        baseFilenames(1) = "shapes_base_round.jpg"
        permPegLocation(7).requiredColor = "round"
        baseFilenames(2) = "shapes_base_square.jpg"
        permPegLocation(8).requiredColor = "square"

        ' Seeds Rnd from the system timer so each run gets a different order.
        Randomize()

        Random_Shapes = True
        If Random_Shapes Then
            For i = 1 To 6
                ' Rnd returns a value in [0,1), so j is an integer from 1 to 6; for example, Rnd =
                ' 0.5 gives Int(3 + 1) = 4. The filename and the shape are swapped together, so
                ' each picture keeps its correct shape after shuffling.
                j = Int((6 * Rnd()) + 1)
                switchStrings(pictureFilenames(i), pictureFilenames(j))
                switchStrings(tempGraphicLocation(i).color, tempGraphicLocation(j).color)
            Next i
        End If

        Random_Holes = True
        If Random_Holes Then
            For i = 1 To 2
                ' j is 1 or 2. Swapping the base image and requiredColor together keeps each
                ' container's picture matching the shape it accepts, while choosing at random
                ' whether the round one lands at x = 450 or x = 700.
                j = Int((2 * Rnd()) + 1)
                switchStrings(baseFilenames(i), baseFilenames(j))
                switchStrings(permPegLocation(i + 6).requiredColor, permPegLocation(j + 6).requiredColor)
            Next i
        End If

        ' Objects use slots 1 to 6 and containers use slots 7 and 8. The set_location calls below
        ' read each graphic's .pb, so these calls must come first.
        set_file(globvars.appPath & pictureFilenames(1), 1, tempGraphicLocation(1), 0, 20)
        set_file(globvars.appPath & pictureFilenames(2), 2, tempGraphicLocation(2), 0, 20)
        set_file(globvars.appPath & pictureFilenames(3), 3, tempGraphicLocation(3), 0, 20)
        set_file(globvars.appPath & pictureFilenames(4), 4, tempGraphicLocation(4), 0, 20)
        set_file(globvars.appPath & pictureFilenames(5), 5, tempGraphicLocation(5), 0, 20)
        set_file(globvars.appPath & pictureFilenames(6), 6, tempGraphicLocation(6), 0, 20)
        set_file(globvars.appPath & baseFilenames(1), 7, holeGraphicLocation(1), 112, 60)
        set_file(globvars.appPath & baseFilenames(2), 8, holeGraphicLocation(2), 112, 60)

        ' Both containers stand with their bottom edge at y = 650, at x = 450 and x = 700.
        set_location(450, 650 - holeGraphicLocation(1).pb.Height, holeGraphicLocation(1).pb)
        set_location(700, 650 - holeGraphicLocation(2).pb.Height, holeGraphicLocation(2).pb)

        picBack1.Left = 1
        picBack1.Top = 550
        ' Image.FromFile keeps its file open until the image is disposed, so the old image is
        ' disposed before each replacement here and below.
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        picBack1.Image = Image.FromFile(globvars.appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True

        ' Every object starts at x = -86, off the left edge, with its bottom resting on the
        ' conveyor top at y = 550. Only the object numbered count is slid in; the rest wait there.
        set_location(-86, picBack1.Top - tempGraphicLocation(1).pb.Height, tempGraphicLocation(1).pb)
        set_location(-86, picBack1.Top - tempGraphicLocation(2).pb.Height, tempGraphicLocation(2).pb)
        set_location(-86, picBack1.Top - tempGraphicLocation(3).pb.Height, tempGraphicLocation(3).pb)
        set_location(-86, picBack1.Top - tempGraphicLocation(4).pb.Height, tempGraphicLocation(4).pb)
        set_location(-86, picBack1.Top - tempGraphicLocation(5).pb.Height, tempGraphicLocation(5).pb)
        set_location(-86, picBack1.Top - tempGraphicLocation(6).pb.Height, tempGraphicLocation(6).pb)

        ' Travel height of the hand between stops. Every stop's y uses it, and each lift ends when
        ' picHand.Top returns to it.
        min_y = 80
        Hand_Filename = "hand_medium"
        Timer_Hand.Interval = 25
        handObject = New hand(3, min_y, "open", "hand_medium", 65, 165)

        scans(1).x = 170
        scans(1).y = min_y
        ' Stops 2 and 3 already have the hand's X offset subtracted, so the stepping loop compares
        ' picHand.Left to them directly. Stop 1 stores its raw x, and the offset is subtracted
        ' where it is used.
        scans(2).x = holeGraphicLocation(1).pb.Left + holeGraphicLocation(1).XoffSet - handObject.getXOffSet - 50
        scans(2).y = min_y
        scans(3).x = holeGraphicLocation(2).pb.Left + holeGraphicLocation(1).XoffSet - handObject.getXOffSet - 50
        scans(3).y = min_y

        For i = 1 To 6
            showGraphic(tempGraphicLocation(i))
        Next

        For i = 1 To 2
            showGraphic(holeGraphicLocation(i))
        Next i

        ' activityStatus stays "Did not finish the activity" unless the main loop runs to its end,
        ' so an escape records an unfinished run.
        activityName = currentActivity
        activityStartTime = Now()
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"

        Application.DoEvents()

        ' PlaySync blocks until the spoken instructions end, so nothing moves while they play.
        player.SoundLocation = appPath & "announce_shape_sorting.wav"
        player.Load()
        player.PlaySync()

        ' Parks the hand over the pickup stop before the first object arrives.
        handObject.move_right_until(scans(1).x - handObject.getXOffSet, setKillCycles)

        scanLoc = 1

        player.SoundLocation = appPath & "aobj_scan_noise.wav"
        player.Load()
        player.Play()

        ' count starts at 1, the first shuffled object, which matches permPegLocation(1).hasPeg =
        ' 1 set above.
        count = 0
        count = count + 1
        picBack1.Left = 1
        picBack1.Top = 550
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        picBack1.Image = Image.FromFile(globvars.appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True

        player.SoundLocation = appPath & "aobj_conveyer.wav"
        player.Load()
        ' The conveyor sound loops until Stop is called once the object has arrived.
        player.PlayLooping()

        ' Slides the object right one pixel per delay step until its left edge reaches stop 1 at x
        ' = 170. Starting from x = -86, that takes 256 steps.
        While tempGraphicLocation(count).pb.Left < scans(1).x
            tempGraphicLocation(count).pb.Left = tempGraphicLocation(count).pb.Left + 1
            kill_time(setKillCycles)
            Application.DoEvents()
        End While
        player.Stop()

        picBack1.Left = 1
        picBack1.Top = 550
        If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
        picBack1.Image = Image.FromFile(globvars.appPath & "conveyer_rollers_inactive.jpg")
        picBack1.Visible = True

        Do
            Application.DoEvents()
            ' After wait_for_step returns, the flags decide the action: escape quits, enter
            ' selects at the current stop, and anything else steps to the next stop.
            wait_for_step()
            Application.DoEvents()

            If pressed_esc Then
                activityEndTime = Now()
                Settings.write_stats()
                ' Stats are written with the unfinished status, and the activity leaves without
                ' the reward screen.
                Exit Sub
            End If

            If pressed_enter Then
                activityNumPresses = activityNumPresses + 1
                player.SoundLocation = appPath & "aobj_enter_pressed.wav"
                player.Load()
                player.Play()
            Else
                scanLoc = scanLoc + 1                                       'step
                ' Past stop 3 the hand travels left back to stop 1. When carrying, the object is
                ' moved one pixel for each hand pixel so it stays in the grip.
                If scanLoc > 3 Then

                    scanLoc = 1
                    player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                    player.Load()
                    player.PlayLooping()

                    If grab_peg = 0 Then
                        handObject.move_left_until(scans(scanLoc).x - handObject.getXOffSet, setKillCycles / 8)
                    Else
                        While picHand.Left > scans(scanLoc).x - handObject.getXOffSet
                            handObject.move_left_amount(1, setKillCycles / 16)
                            move_amount(tempGraphicLocation(grab_peg), "left", 1)
                        End While
                    End If
                    player.Stop()
                End If

                ' The raw stop 1 x needs the hand offset subtracted here, while stops 2 and 3 are
                ' compared directly. In both branches a carried object moves with the hand pixel
                ' by pixel.
                If scanLoc = 1 Then
                    player.SoundLocation = appPath & "aobj_hand_next.wav"
                    player.Load()
                    player.Play()

                    While picHand.Left < (scans(scanLoc).x - handObject.getXOffSet)
                        If grab_peg > 0 Then
                            handObject.move_right_amount(1, setKillCycles)
                            move_amount(tempGraphicLocation(grab_peg), "right", 1)
                        Else
                            handObject.move_right_amount(1, setKillCycles)
                        End If
                    End While
                Else
                    player.SoundLocation = appPath & "aobj_hand_next.wav"
                    player.Load()
                    player.Play()

                    While picHand.Left < scans(scanLoc).x
                        If grab_peg > 0 Then
                            handObject.move_right_amount(1, setKillCycles)
                            move_amount(tempGraphicLocation(grab_peg), "right", 1)
                        Else
                            handObject.move_right_amount(1, setKillCycles)
                        End If
                    End While
                End If

                player.SoundLocation = appPath & "aobj_scan_noise.wav"
                player.Load()
                player.Play()

                ' Skips the selection handling and the completion check, so only a select can
                ' finish the activity.
                Continue Do
            End If

            If scanLoc >= 1 And scanLoc <= 1 Then                'first pair of graphics

                If permPegLocation(scanLoc).hasPeg > 0 Then            'has peg
                    If grab_peg = 0 Then                                    'not currently carrying a peg; only carrying one peg at a time

                        ' The waiting object becomes the carried one. The hand lowers until its
                        ' grip point meets the object's top plus YoffSet, closes, then lifts the
                        ' object with it back to y = 80, clearing the pickup slot.
                        grab_peg = permPegLocation(scanLoc).hasPeg
                        handObject.move_down_until(tempGraphicLocation(grab_peg).pb.Top + tempGraphicLocation(grab_peg).YoffSet - handObject.getYOffSet, setKillCycles)
                        form_hand_close(closeAmount(1))

                        player.SoundLocation = appPath & "aobj_grab_peg.wav"
                        player.Load()
                        player.Play()
                        While picHand.Top > scans(scanLoc).y
                            handObject.move_up_amount(1, setKillCycles)
                            move_amount(tempGraphicLocation(grab_peg), "up", 1)
                            permPegLocation(scanLoc).hasPeg = 0
                        End While

                    Else                                                    'currently carrying a peg and I cannot place it in this spot
                        ' Selecting the pickup stop while already carrying bumps into the waiting
                        ' object. The carried object is lowered until its bottom meets that
                        ' object's top, and the step count is kept in i. If the gap is 30 pixels,
                        ' i = 30, and the loop below lifts it by the same 30.
                        BADSTAT()
                        i = 0
                        While tempGraphicLocation(grab_peg).pb.Top + tempGraphicLocation(grab_peg).pb.Height < tempGraphicLocation(permPegLocation(scanLoc).hasPeg).pb.Top
                            handObject.move_down_amount(1, setKillCycles)
                            move_amount(tempGraphicLocation(grab_peg), "down", 1)
                            i = i + 1
                        End While

                        player.SoundLocation = appPath & "aobj_coin_collide.wav"
                        player.Load()
                        player.PlaySync()

                        player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                        player.Load()
                        player.PlaySync()

                        For j = 1 To i
                            handObject.move_up_amount(1, setKillCycles)
                            move_amount(tempGraphicLocation(grab_peg), "up", 1)
                        Next j
                    End If
                Else                                                        'no peg
                    If grab_peg = 0 Then

                        BADSTAT()
                        ' With an empty hand at an empty stop, the hand makes a grab gesture 200
                        ' pixels above where an object would rest, says nothing can be picked up,
                        ' then opens and returns to the travel height.
                        handObject.move_down_until(picBack1.Top - tempGraphicLocation(1).pb.Height - 200, setKillCycles)
                        form_hand_close(10)

                        player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        player.Load()
                        player.PlaySync()

                        form_hand_open(10)
                        handObject.move_up_until(scans(scanLoc).y, setKillCycles)
                    Else                                                    'carrying something; nothing in hole
                        ' The carried object is set back on the conveyor, with its bottom at the
                        ' conveyor top. It becomes the waiting object again, so it can be picked
                        ' up later.
                        While tempGraphicLocation(grab_peg).pb.Top + tempGraphicLocation(grab_peg).pb.Height < picBack1.Top
                            handObject.move_down_amount(1, setKillCycles)
                            move_amount(tempGraphicLocation(grab_peg), "down", 1)
                        End While
                        permPegLocation(scanLoc).hasPeg = grab_peg
                        grab_peg = 0

                        player.SoundLocation = appPath & "aobj_garbage_collide.wav"
                        player.Load()
                        player.PlaySync()

                        form_hand_open(closeAmount(1))
                        While picHand.Top > scans(scanLoc).y
                            handObject.move_up_amount(1, setKillCycles)
                        End While
                    End If
                End If
            End If

            If scanLoc >= 2 And scanLoc <= 3 Then                'second pair of graphics
                If grab_peg > 0 Then                                        'currently carrying something
                    ' scanLoc + 5 maps stop 2 to slot 7 and stop 3 to slot 8, whose shapes were
                    ' shuffled along with the base images.
                    If tempGraphicLocation(grab_peg).color <> permPegLocation(scanLoc + 5).requiredColor Then                    'not the same shape as the container
                        BADSTAT()
                        ' Bringing the object forward first and then both containers draws the
                        ' containers over it, so the object appears to go into the opening.
                        tempGraphicLocation(grab_peg).pb.BringToFront()
                        holeGraphicLocation(1).pb.BringToFront()
                        holeGraphicLocation(2).pb.BringToFront()
                        ' On a wrong shape, the object is lowered until its bottom is 10 pixels
                        ' inside the container's top edge. It is then lifted back out, still held.
                        While tempGraphicLocation(grab_peg).pb.Top + tempGraphicLocation(grab_peg).pb.Height < holeGraphicLocation(1).pb.Top + 10
                            handObject.move_down_amount(1, setKillCycles)
                            move_amount(tempGraphicLocation(grab_peg), "down", 1)
                        End While

                        player.SoundLocation = appPath & "aobj_say_shape_no_match.wav"
                        player.Load()
                        player.PlaySync()

                        While picHand.Top > scans(scanLoc).y
                            handObject.move_up_amount(1, setKillCycles)
                            move_amount(tempGraphicLocation(grab_peg), "up", 1)
                            System.Windows.Forms.Application.DoEvents()
                        End While
                    Else                                                    'matches the container
                        holeGraphicLocation(1).pb.BringToFront()
                        holeGraphicLocation(2).pb.BringToFront()
                        ' On a match, the object is lowered until its top is 60 pixels above the
                        ' container, then the hand opens. The object falls alone until its top is
                        ' at or below both container tops (the loop runs while it is above
                        ' either), and is then hidden as placed.
                        While tempGraphicLocation(grab_peg).pb.Top < holeGraphicLocation(1).pb.Top - 60
                            handObject.move_down_amount(1, setKillCycles)
                            move_amount(tempGraphicLocation(grab_peg), "down", 1)
                        End While

                        form_hand_open(closeAmount(1))

                        tempGraphicLocation(grab_peg).pb.BringToFront()
                        holeGraphicLocation(1).pb.BringToFront()
                        holeGraphicLocation(2).pb.BringToFront()
                        While tempGraphicLocation(grab_peg).pb.Top < holeGraphicLocation(1).pb.Top Or tempGraphicLocation(grab_peg).pb.Top < holeGraphicLocation(2).pb.Top
                            move_amount(tempGraphicLocation(grab_peg), "down", 1)
                            kill_time(setKillCycles / 2)
                            Application.DoEvents()
                        End While
                        tempGraphicLocation(grab_peg).pb.Visible = False

                        player.SoundLocation = appPath & "aobj_paper_bag.wav"
                        player.Load()
                        player.PlaySync()

                        player.SoundLocation = appPath & "aobj_say_very_good.wav"
                        player.Load()
                        player.PlaySync()

                        While picHand.Top > scans(scanLoc).y
                            handObject.move_up_amount(1, setKillCycles / 2)
                            Application.DoEvents()
                        End While
                        ' count moves to the next object. At 7 all six are placed, no more objects
                        ' slide in, and the completion check below ends the loop.
                        count = count + 1
                        If count < 7 Then
                            picBack1.Left = 1
                            picBack1.Top = 550
                            If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                            picBack1.Image = Image.FromFile(globvars.appPath & "conveyer_rollers_active.jpg")
                            picBack1.Visible = True

                            player.SoundLocation = appPath & "aobj_conveyer.wav"
                            player.Load()
                            player.PlayLooping()

                            While tempGraphicLocation(count).pb.Left < scans(1).x
                                tempGraphicLocation(count).pb.Left = tempGraphicLocation(count).pb.Left + 1
                                kill_time(setKillCycles)
                                Application.DoEvents()
                            End While
                            player.Stop()

                            picBack1.Left = 1
                            picBack1.Top = 550
                            If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                            picBack1.Image = Image.FromFile(globvars.appPath & "conveyer_rollers_inactive.jpg")
                            picBack1.Visible = True
                            ' The newly arrived object becomes the one waiting at the pickup stop,
                            ' and the hand is marked empty.
                            permPegLocation(1).hasPeg = count
                            grab_peg = 0
                        End If
                    End If

                Else                                                        'nothing in hand
                    ' With an empty hand at a container, the hand lowers until its bottom reaches
                    ' the first container's top, makes a grab gesture, says nothing can be picked
                    ' up, then rises.
                    BADSTAT()
                    While picHand.Top + handObject.getheight < holeGraphicLocation(1).pb.Top
                        handObject.move_down_amount(1, setKillCycles)
                    End While

                    form_hand_close(10)

                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                    player.Load()
                    player.PlaySync()

                    form_hand_open(10)

                    While picHand.Top > scans(scanLoc).y
                        handObject.move_up_amount(1, setKillCycles)
                    End While
                End If
            End If

            done = True
            ' This line is reached only after a select, so the end time is refreshed each time. On
            ' finishing, it holds the time of the last placement.
            activityEndTime = Now()

            ' The loop ends only when count has passed the sixth object.
            If count < 7 Then done = False
            If done Then Exit Do
        Loop

        ' Records a completed run, writes the stats, then shows the reward screen.
        activityStatus = "Finished the activity"
        Settings.write_stats()
        Reward_Screen()
    End Sub

End Class
