Imports vm
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Sub Lollypop_2()
        Dim scanPosition As Integer, peg As Integer, count As Integer

        Dim stops(4) As scanStops, holding(4) As Integer, closePosition As Integer
        Dim k As Integer, y As Integer
        Dim robotHand As hand
        Dim objects(), objectsholder() As graphic
        Dim pegboard() As pegboardInfo
        Dim pegboardPegInfo() As pegInfo
        Dim TypeP(2) As Integer, HolderC(2) As String, HolderT(2) As String

        '********** Clear the Screen **********************************************
        clearPicBoxes()

        '********** Reset These Variables *****************************************
        up_pressed = True
        pressed_esc = False

        '********** Initialize the activity screen positions **********************
        FrameActivity.Visible = False
        ' "/" gives a Double that is rounded into Left. For example, a form 1024 wide and a frame
        ' 800 wide give 112.
        FrameActivity.Left = ((Me.Width - FrameActivity.Width) / 2)
        FrameActivity.Top = ((Me.Height - FrameActivity.Height) / 2)
        FrameActivity.Visible = True

        '*************Labels*********************************************************

        Dim Shuffle1, Shuffle2, colorMatch, allDoneFlag As Boolean
        Dim bumpspeed, swapIndex As Integer
        Dim MyPlayer As New Media.SoundPlayer

        LabelActivity.Text = "Put the Lollypops on the Sticks"
        Shuffle2 = False
        Shuffle1 = False
        colorMatch = False
        allDoneFlag = False
        bumpspeed = 530

        For y = 1 To 4
            stops(y).x = 0 'these are the scan positions
            stops(y).y = 0 'these are the scan positions

            ' 10 is the grip value passed to form_hand_close and form_hand_open. Only indexes 1
            ' and 2 are read.
            holding(y) = 10 ' nothing begins being held
        Next

        ' Shows the form and lets it paint before the images load.
        Me.Show()
        System.Windows.Forms.Application.DoEvents()

        ReDim objects(3)
        ReDim objectsholder(3)
        ReDim pegboardPegInfo(3)
        ' Slots 1 and 2 are the start places and 3 and 4 are the holders. Index 0 is not used.
        ReDim pegboard(6)

        HolderC(1) = "lollypop_candy.jpg"
        objects(1).color = "lollypop"
        ' Item 1 starts at stop 1 and item 2 at stop 2.
        pegboard(1).hasPeg = 1

        HolderC(2) = "lollypop_candy.jpg"
        objects(2).color = "lollypop"
        pegboard(2).hasPeg = 2

        HolderT(1) = "lollypop_stick.jpg"
        pegboard(3).requiredColor = "lollypop"

        HolderT(2) = "lollypop_stick.jpg"
        pegboard(4).requiredColor = "lollypop"


        '********** Randomize the Variables ****************************************
        VBMath.Randomize()

        Shuffle1 = True
        If Shuffle1 = True Then 'Color

            For k = 1 To 2
                ' Rnd returns from 0 up to but not including 1, so 2 * Rnd() + 1 runs from 1 to
                ' just under 3 and Int gives 1 or 2. For example, Rnd 0.7 gives Int(2.4) = 2. When
                ' swapIndex equals k the swap changes nothing.
                swapIndex = Int((2 * Rnd()) + 1)
                ' The picture and its tag are swapped at the same index, so each item keeps the
                ' tag that matches its image.
                switchStrings(HolderC(k), HolderC(swapIndex))
                switchStrings(objects(k).color, objects(swapIndex).color)
            Next

        End If

        Shuffle2 = True
        If Shuffle2 = True Then 'Type + Color

            For k = 1 To 2
                swapIndex = Int((2 * Rnd()) + 1)
                switchStrings(HolderT(k), HolderT(swapIndex))
                ' Holder slots are pegboard 3 and 4 while HolderT uses 1 and 2, so k + 2 and swapIndex
                ' + 2 keep each stick picture paired with its required tag.
                switchStrings(pegboard(k + 2).requiredColor, pegboard(swapIndex + 2).requiredColor)
            Next

        End If

        '********** Set the Pictures, Scans and Locations in tables ****************

        set_file(appPath + HolderC(1), 1, objects(1), 0, 0)
        set_file(appPath + HolderC(2), 2, objects(2), 0, 0)
        set_file(appPath + HolderT(1), 3, objectsholder(1), 90, 60)
        set_file(appPath + HolderT(2), 4, objectsholder(2), 90, 60)

        'put objects
        set_location(100, 430, objects(1).pb)
        set_location(300, 430, objects(2).pb)

        'put holders blocks
        set_location(600, 400, objectsholder(1).pb)
        ' Placed relative to the first holder's right edge with a 180-pixel gap, so it must follow
        ' the first placement.
        set_location(objectsholder(1).pb.Left + objectsholder(1).pb.Width + 180, 400, objectsholder(2).pb)

        '********** Calculate the top position of the hand (save computation later) **************
        closePosition = objectsholder(1).pb.Top - objects(1).pb.Height - 230

        Hand_Filename = "hand_medium"

        Timer_Hand.Interval = 25
        robotHand = New hand(3, closePosition, "open", "hand_medium", 65, 160)

        '********** Set the end positions into the stops array corresponding to the screen
        For count = 1 To 2
            ' Lines the hand's grip offset up with the item's offset. robotHand must be built first for
            ' getXOffSet.
            stops(count).x = (objects(count).pb.Left + objects(count).XoffSet) - robotHand.getXOffSet
            stops(count).y = closePosition
        Next
        For count = 3 To 4
            ' Same grip alignment as the items, shifted a further 130 pixels left for the sticks.
            ' Stops must increase in x from 1 to 4, because the hand only moves right between
            ' stops.
            stops(count).x = (objectsholder(count - 2).pb.Left + objectsholder(count - 2).XoffSet) - robotHand.getXOffSet - 130
            stops(count).y = closePosition
        Next

        picBack2.Image = System.Drawing.Image.FromFile(appPath + "lollypop_box.jpg")
        picBack2.Left = objectsholder(1).pb.Left - 100
        picBack2.Top = objectsholder(1).pb.Top + objectsholder(1).pb.Height - 20
        ' Keeps the box behind the holders placed over it.
        picBack2.SendToBack()
        picBack2.Visible = True


        For count = 1 To 2
            showGraphic(objects(count)) 'put binCalling objects on the screen
            showGraphic(objectsholder(count)) 'put bin on the screen
        Next

        picBack1.Left = 3
        ' The conveyor starts at the items' bottom edge, and put-downs at stops 1 and 2 lower
        ' items back to this line.
        picBack1.Top = objects(1).pb.Top + objects(1).pb.Height
        picBack1.Image = System.Drawing.Image.FromFile(appPath + "lollypop_conveyer.jpg")
        picBack1.Visible = True

        ' Stats are reset after setup, so activityStartTime excludes loading but includes the
        ' announcement.
        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"
        '******** Start the Main part of the program. It just loops to get var input
        System.Windows.Forms.Application.DoEvents()

        MyPlayer.SoundLocation = appPath + "announce_lollypops.wav"
        MyPlayer.Load()
        ' PlaySync holds the hand until the spoken announcement ends. Later Play calls let the
        ' hand move while sounds run.
        MyPlayer.PlaySync()

        ' The hand starts at stop 1, which matches scanPosition = 1 below.
        robotHand.move_right_until(stops(1).x, setKillCycles) 'bring hand to first scan position

        scanPosition = 1

        MyPlayer.SoundLocation = appPath + "aobj_scan_noise.wav"
        MyPlayer.Load()
        MyPlayer.Play()

        ' The loop ends only by Escape (Exit Sub) or when both holders are filled (Exit Do).
        Do While 1 = 1
            System.Windows.Forms.Application.DoEvents()
            wait_for_step() 'waits for keypress
            System.Windows.Forms.Application.DoEvents()

            ' Leaving with Escape writes stats with activityStatus still "Did not finish the
            ' activity".
            If pressed_esc = True Then ' wrap up the program

                activityEndTime = Now
                write_stats()
                Exit Sub
            End If
            ' A select press is counted, then falls through to the action for the current stop.
            If pressed_enter = True Then

                activityNumPresses = activityNumPresses + 1 'He hit enter smashing buttons count it
                MyPlayer.SoundLocation = appPath + "aobj_enter_pressed.wav"
                MyPlayer.Load()
                MyPlayer.Play()

            Else
                scanPosition = scanPosition + 1
                If scanPosition > 4 Then
                    scanPosition = 1 'back to the beginning

                    MyPlayer.SoundLocation = appPath + "aobj_scan_to_beginning.wav"
                    MyPlayer.Load()
                    MyPlayer.PlayLooping()

                    If peg = 0 Then
                        ' The hand goes at least 3 pixels left of stop 1, so the rightward loop
                        ' below ends exactly at stops(1).x. Fewer kill cycles per pixel make the
                        ' return faster than a normal step.
                        robotHand.move_left_until(stops(scanPosition).x - 3, setKillCycles / 8) 'bring hand to start position

                    Else

                        ' While carrying, the hand and the item move together one pixel at a time
                        ' so the item stays in the grip.
                        While Not picHand.Left <= stops(scanPosition).x - 3

                            robotHand.move_left_amount(1, setKillCycles / 16)
                            move_amount(objects(peg), "left", 1)
                        End While

                    End If

                    ' Ends the looping return sound. It must come after the hand has arrived.
                    MyPlayer.Stop()

                End If

                MyPlayer.SoundLocation = appPath + "aobj_hand_next.wav"
                MyPlayer.Load()
                MyPlayer.Play()


                ' The hand only moves right. A stop to the left of the hand would leave the hand
                ' where it is.
                While picHand.Left < stops(scanPosition).x

                    If peg > 0 Then
                        robotHand.move_right_amount(1, setKillCycles)
                        move_amount(objects(peg), "right", 1)
                    Else
                        robotHand.move_right_amount(1, setKillCycles)

                    End If

                End While

                MyPlayer.SoundLocation = appPath + "aobj_scan_noise.wav"
                MyPlayer.Load()
                MyPlayer.Play()

                ' A step press only moves the hand. It skips the action code and the completion
                ' check, and it is not added to activityNumPresses.
                Continue Do

            End If


            ' Stops 1 and 2 are the starting places. pegboard(1..2).hasPeg holds the item number
            ' there, or 0 when empty.
            If 1 <= scanPosition And scanPosition <= 2 Then ' where stands for the nummber of pegboards with holes

                If (pegboard(scanPosition).hasPeg > 0) Then 'rewmove

                    If (peg = 0) Then 'peg is available

                        peg = pegboard(scanPosition).hasPeg
                        robotHand.move_down_until(objects(peg).pb.Top + objects(peg).YoffSet - robotHand.getYOffSet(), setKillCycles) 'Pick Up Peg

                        ' holding is 10 for every item, so this grip is the same as the empty grab
                        ' below.
                        form_hand_close(holding(peg))

                        MyPlayer.SoundLocation = appPath + "aobj_grab_peg.wav"
                        MyPlayer.Load()
                        MyPlayer.Play()

                        While picHand.Top > stops(scanPosition).y

                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(objects(peg), "up", 1) 'move with the hand for a while
                            ' Clearing the slot during the lift leaves it empty. From here peg
                            ' alone tracks the item.
                            pegboard(scanPosition).hasPeg = 0

                        End While

                    Else 'collision

                        BADSTAT()


                        ' Lowers the held item until its bottom meets the top of the item already
                        ' in the slot, then lifts it back. The item stays in the hand.
                        While objects(peg).pb.Top + objects(peg).pb.Height < objects(pegboard(scanPosition).hasPeg).pb.Top

                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(objects(peg), "down", 1)

                        End While

                        MyPlayer.SoundLocation = appPath + "aobj_peg_collide.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()

                        MyPlayer.SoundLocation = appPath + "aobj_say_peg_in_way.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()


                        While picHand.Top > stops(scanPosition).y

                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(objects(peg), "up", 1)

                        End While

                    End If

                Else 'he puts down the peg

                    If peg = 0 Then 'Nothing there

                        BADSTAT()
                        ' The hand is empty, so the grab is only shown and BADSTAT records the
                        ' mistake.
                        robotHand.move_down_until(picBack1.Top - objects(1).pb.Height - 200, setKillCycles) 'move down

                        form_hand_close(10)

                        MyPlayer.SoundLocation = appPath + "aobj_say_no_pickup.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()

                        form_hand_open(10)
                        robotHand.move_up_until(stops(scanPosition).y, setKillCycles)

                    Else

                        ' picBack1.Top equals the items' starting bottom edge, so the item goes
                        ' back to its original height.
                        While objects(peg).pb.Top + objects(peg).pb.Height < picBack1.Top
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(objects(peg), "down", 1)

                        End While

                        ' Record the slot before clearing peg, because the hand-open call below
                        ' reads the item through the slot.
                        pegboard(scanPosition).hasPeg = peg

                        peg = 0

                        MyPlayer.SoundLocation = appPath + "aobj_peg_down_light.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()

                        ' peg is already 0 here, so the item number is read back through the slot.
                        ' holding(peg) would read holding(0), which the setup loop never fills.
                        form_hand_open(holding(pegboard(scanPosition).hasPeg))

                        While picHand.Top > stops(scanPosition).y

                            robotHand.move_up_amount(1, setKillCycles)

                        End While

                    End If

                End If

            End If

            If 3 <= scanPosition And scanPosition <= 4 Then ' where stands for the nummber of pegboards with holes

                If peg > 0 Then 'He's holding a peg so see if it aligns and if not then I move the hand as far as I can.

                    ' An occupied holder blocks the drop the same way an occupied start slot does.
                    If (pegboard(scanPosition).hasPeg > 0) Then 'This is safety code see if the slot has a peg in case the handwrote over it

                        BADSTAT()

                        While objects(peg).pb.Top + objects(peg).pb.Height < objects(pegboard(scanPosition).hasPeg).pb.Top

                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(objects(peg), "down", 1)

                        End While

                        MyPlayer.SoundLocation = appPath + "aobj_peg_collide.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()

                        MyPlayer.SoundLocation = appPath + "aobj_say_peg_in_way.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()


                        While picHand.Top > stops(scanPosition).y
                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(objects(peg), "up", 1)
                        End While

                    Else 'put the peg in

                        ' color match
                        colorMatch = True
                        ' Both items and both sticks carry the tag "lollypop", so any lollipop
                        ' fits either stick.
                        If colorMatch = True Then

                            If objects(peg).color = pegboard(scanPosition).requiredColor Then

                                'lower the peg slowly until gravity makes it drop

                                While objects(peg).pb.Top < objectsholder(scanPosition - 2).pb.Top - objects(peg).pb.Height
                                    robotHand.move_down_amount(1, setKillCycles)
                                    move_amount(objects(peg), "down", 1) 'move with the hand for a while
                                End While

                                ' The hand opens once the item's bottom reaches the holder top.
                                form_hand_open(holding(peg)) 'bump from the hand

                                'let it drop
                                objects(peg).pb.BringToFront()
                                ' The item falls by itself until its top reaches the holder Top
                                ' minus the holder's YoffSet, while the hand stays where it
                                ' opened. DoEvents repaints each step.
                                While objects(peg).pb.Top < objectsholder(scanPosition - 2).pb.Top - objectsholder(scanPosition - 2).YoffSet
                                    move_amount(objects(peg), "down", 1)
                                    kill_time(setKillCycles) ' kill time grab and move the peg down acalculating the shadow move hount until movement is okay
                                    System.Windows.Forms.Application.DoEvents()
                                End While


                                MyPlayer.SoundLocation = appPath + "aobj_splat.wav"
                                MyPlayer.Load()
                                MyPlayer.PlaySync()

                                ' The completion check below only asks whether slots 3 and 4 are
                                ' non-zero.
                                pegboard(scanPosition).hasPeg = peg

                                peg = 0

                                'bring the hand up
                                While picHand.Top > stops(scanPosition).y
                                    robotHand.move_up_amount(1, setKillCycles)

                                End While

                            Else 'bad color

                                BADSTAT()
                                objects(peg).pb.BringToFront()
                                ' On a tag mismatch the item is lowered to 40 pixels below holder
                                ' 1's top and lifted back, still in the hand. Both holders share
                                ' one Top, so holder 1 serves for either stop.
                                While objects(peg).pb.Top + objects(peg).pb.Height < objectsholder(1).pb.Top + 40
                                    robotHand.move_down_amount(1, setKillCycles)
                                    move_amount(objects(peg), "down", 1) 'move with the hand for a while
                                End While

                                MyPlayer.SoundLocation = appPath + "aobj_say_colors_dont_match.wav"

                                MyPlayer.Load()
                                MyPlayer.PlaySync()

                                'bring the hand up
                                While picHand.Top > stops(scanPosition).y
                                    robotHand.move_up_amount(1, setKillCycles)
                                    move_amount(objects(peg), "up", 1) 'move with the hand for a while
                                End While

                            End If

                        End If

                    End If

                Else 'He doesn't have anything - check if any pegs are in the holes

                    ' grab the peg
                    If pegboard(scanPosition).hasPeg > 0 Then 'this grabs the peg

                        ' Taking an item back out of a holder frees that holder, so the activity
                        ' cannot finish until the item is returned.
                        peg = pegboard(scanPosition).hasPeg
                        robotHand.move_down_until(objects(peg).pb.Top + objects(peg).YoffSet - robotHand.getYOffSet(), setKillCycles) 'Pick Up Peg
                        form_hand_close(holding(peg))

                        While picHand.Top > stops(scanPosition).y
                            ' Lifts at half the usual kill cycles per pixel.
                            robotHand.move_up_amount(1, setKillCycles / 2)
                            move_amount(objects(peg), "up", 1) 'move with the hand for a while
                            System.Windows.Forms.Application.DoEvents()
                        End While

                        pegboard(scanPosition).hasPeg = 0 ' the part is no longer in this location

                    Else 'bad place

                        BADSTAT()

                        ' Both holders were placed at the same Top, so holder 1 is the floor for
                        ' either stop.
                        While picHand.Top + robotHand.getheight < objectsholder(1).pb.Top
                            robotHand.move_down_amount(1, setKillCycles)
                        End While


                        form_hand_close(10) 'tries wait until it grabs not know if it has a peg
                        MyPlayer.SoundLocation = appPath + "aobj_say_no_pickup.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()
                        form_hand_open(10)

                        While picHand.Top > stops(scanPosition).y
                            robotHand.move_up_amount(1, setKillCycles)
                        End While

                    End If

                End If


            End If


            ' Checked after every select press. Stops 3 and 4 must both hold an item.
            allDoneFlag = True

            ' Updated on every select press, so on finishing it holds the time of the final drop.
            activityEndTime = Now

            For count = 3 To 4

                If pegboard(count).hasPeg = 0 Then
                    allDoneFlag = False
                End If

            Next

            ' This is the only normal exit. Stats then record "Finished the activity" and the
            ' reward screen follows.
            If allDoneFlag = True Then Exit Do

        Loop

        activityStatus = "Finished the activity"

        '*********** Write out Activity Stats
        write_stats()

        'Reward Screen
        Reward_Screen()

    End Sub


    Sub Light_Bulb_2()
        Dim scanPosition As Integer, peg As Integer, count As Integer

        Dim stops(4) As scanStops, holding(4) As Integer, closePosition As Integer
        Dim k As Integer, y As Integer
        Dim robotHand As hand
        Dim objects(), objectsholder() As graphic
        Dim pegboard() As pegboardInfo
        Dim pegboardPegInfo() As pegInfo
        Dim TypeP(2) As Integer, HolderC(2) As String, HolderT(2) As String

        '********** Clear the Screen **********************************************
        clearPicBoxes()

        '********** Reset These Variables *****************************************
        up_pressed = True
        pressed_esc = False

        '********** Initialize the activity screen positions **********************
        FrameActivity.Visible = False
        FrameActivity.Left = ((Me.Width - FrameActivity.Width) / 2)
        FrameActivity.Top = ((Me.Height - FrameActivity.Height) / 2)
        FrameActivity.Visible = True

        '*************Labels*********************************************************

        Dim Shuffle1, Shuffle2, colorMatch, allDoneFlag As Boolean
        Dim bumpspeed, swapIndex As Integer
        Dim MyPlayer As New Media.SoundPlayer

        LabelActivity.Text = "Connect the Lightbulbs"
        Shuffle2 = False
        Shuffle1 = False
        colorMatch = False
        allDoneFlag = False
        bumpspeed = 500

        For y = 1 To 4
            stops(y).x = 0 'these are the scan positions
            stops(y).y = 0 'these are the scan positions

            holding(y) = 10 ' nothing begins being held
        Next

        Me.Show()
        System.Windows.Forms.Application.DoEvents()

        ReDim objects(3)
        ReDim objectsholder(3)
        ReDim pegboardPegInfo(3)
        ReDim pegboard(6)

        HolderC(1) = "light_bulb_off.jpg"
        objects(1).color = "bulb"
        pegboard(1).hasPeg = 1

        HolderC(2) = "light_bulb_off.jpg"
        objects(2).color = "bulb"
        pegboard(2).hasPeg = 2

        HolderT(1) = "light_bulb_socket_green.jpg"
        pegboard(3).requiredColor = "green"

        HolderT(2) = "light_bulb_socket_orange.jpg"
        pegboard(4).requiredColor = "orange"

        '********** Randomize the Variables ****************************************
        VBMath.Randomize()

        Shuffle1 = True
        If Shuffle1 = True Then 'Color

            For k = 1 To 2
                ' The same 1-or-2 draw as in Lollypop_2.
                swapIndex = Int((2 * Rnd()) + 1)
                switchStrings(HolderC(k), HolderC(swapIndex))
                switchStrings(objects(k).color, objects(swapIndex).color)
            Next

        End If

        Shuffle2 = True
        If Shuffle2 = True Then 'Type + Color

            For k = 1 To 2
                swapIndex = Int((2 * Rnd()) + 1)
                switchStrings(HolderT(k), HolderT(swapIndex))
                ' Socket pictures and their "green" or "orange" tags are swapped in pairs, keeping
                ' slots 3 and 4 consistent.
                switchStrings(pegboard(k + 2).requiredColor, pegboard(swapIndex + 2).requiredColor)
            Next

        End If

        '********** Set the Pictures, Scans and Locations in tables ****************

        set_file(appPath + HolderC(1), 1, objects(1), 0, 0)
        set_file(appPath + HolderC(2), 2, objects(2), 0, 0)
        set_file(appPath + HolderT(1), 3, objectsholder(1), 69, 125)
        set_file(appPath + HolderT(2), 4, objectsholder(2), 69, 125)

        'put objects
        set_location(100, 430, objects(1).pb)
        set_location(300, 430, objects(2).pb)

        'put holders blocks
        set_location(450, 500, objectsholder(1).pb)
        ' The second socket sits 50 pixels right of the first socket's right edge, at the same
        ' Top.
        set_location(objectsholder(1).pb.Left + objectsholder(1).pb.Width + 50, 500, objectsholder(2).pb)

        '********** Calculate the top position of the hand (save computation later) **************
        closePosition = objectsholder(1).pb.Top - objects(1).pb.Height - 230

        Hand_Filename = "bulb_gripper"

        Timer_Hand.Interval = 25
        robotHand = New hand(3, closePosition, "open", "bulb_gripper", 55, 70)

        '********** Set the end positions into the stops array corresponding to the screen
        For count = 1 To 2
            stops(count).x = (objects(count).pb.Left + objects(count).XoffSet) - robotHand.getXOffSet
            stops(count).y = closePosition
        Next
        For count = 3 To 4
            ' Unlike the stick stops there is no extra shift. Sockets are aligned by offsets
            ' alone.
            stops(count).x = (objectsholder(count - 2).pb.Left + objectsholder(count - 2).XoffSet) - robotHand.getXOffSet
            stops(count).y = closePosition
        Next


        For count = 1 To 2
            showGraphic(objects(count)) 'put binCalling objects on the screen
            showGraphic(objectsholder(count)) 'put bin on the screen
        Next


        picBack1.Left = 30
        ' The table starts at the items' bottom edge, which is the line put-downs return to.
        picBack1.Top = objects(1).pb.Top + objects(1).pb.Height
        picBack1.Image = System.Drawing.Image.FromFile(appPath + "table_for_pegs.jpg")
        picBack1.Visible = True

        activityName = currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"
        '******** Start the Main part of the program. It just loops to get var input
        System.Windows.Forms.Application.DoEvents()

        MyPlayer.SoundLocation = appPath + "announce_lightbulbs.wav"
        MyPlayer.Load()
        MyPlayer.PlaySync()

        robotHand.move_right_until(stops(1).x, setKillCycles) 'bring hand to first scan position
        scanPosition = 1

        MyPlayer.SoundLocation = appPath + "aobj_scan_noise.wav"
        MyPlayer.Load()
        MyPlayer.Play()

        Do While 1 = 1
            System.Windows.Forms.Application.DoEvents()
            wait_for_step() 'waits for keypress
            System.Windows.Forms.Application.DoEvents()

            If pressed_esc = True Then ' wrap up the program

                activityEndTime = Now
                write_stats()
                Exit Sub
            End If
            If pressed_enter = True Then

                activityNumPresses = activityNumPresses + 1 'He hit enter smashing buttons count it
                MyPlayer.SoundLocation = appPath + "aobj_enter_pressed.wav"
                MyPlayer.Load()
                MyPlayer.Play()

            Else
                scanPosition = scanPosition + 1
                If scanPosition > 4 Then
                    scanPosition = 1 'back to the beginning

                    MyPlayer.SoundLocation = appPath + "aobj_scan_to_beginning.wav"
                    MyPlayer.Load()
                    MyPlayer.PlayLooping()

                    If peg = 0 Then
                        ' Stops at least 3 pixels left of stop 1 so the rightward loop below lands
                        ' exactly on it.
                        robotHand.move_left_until(stops(scanPosition).x - 3, setKillCycles / 8) 'bring hand to start position
                    Else
                        While Not picHand.Left <= stops(scanPosition).x - 3
                            robotHand.move_left_amount(1, setKillCycles / 16)
                            move_amount(objects(peg), "left", 1)
                        End While

                    End If
                    MyPlayer.Stop()
                End If

                MyPlayer.SoundLocation = appPath + "aobj_hand_next.wav"
                MyPlayer.Load()
                MyPlayer.Play()


                While picHand.Left < stops(scanPosition).x 'move the hand and a peg in hand if one is there
                    If peg > 0 Then
                        robotHand.move_right_amount(1, setKillCycles)
                        move_amount(objects(peg), "right", 1)
                    Else
                        robotHand.move_right_amount(1, setKillCycles)
                    End If
                End While

                MyPlayer.SoundLocation = appPath + "aobj_scan_noise.wav"
                MyPlayer.Load()
                MyPlayer.Play()

                Continue Do

            End If


            If 1 <= scanPosition And scanPosition <= 2 Then ' where stands for the nummber of pegboards with holes

                If (pegboard(scanPosition).hasPeg > 0) Then 'remove

                    If (peg = 0) Then 'peg is available

                        peg = pegboard(scanPosition).hasPeg
                        robotHand.move_down_until(objects(peg).pb.Top + objects(peg).YoffSet - robotHand.getYOffSet(), setKillCycles) 'Pick Up Peg

                        form_hand_close(holding(peg))

                        MyPlayer.SoundLocation = appPath + "aobj_grab_peg.wav"
                        MyPlayer.Load()
                        MyPlayer.Play()

                        While picHand.Top > stops(scanPosition).y

                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(objects(peg), "up", 1) 'move with the hand for a while
                            pegboard(scanPosition).hasPeg = 0

                        End While

                    Else 'collision

                        BADSTAT()


                        While objects(peg).pb.Top + objects(peg).pb.Height < objects(pegboard(scanPosition).hasPeg).pb.Top

                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(objects(peg), "down", 1)

                        End While

                        MyPlayer.SoundLocation = appPath + "aobj_peg_collide.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()

                        MyPlayer.SoundLocation = appPath + "aobj_say_peg_in_way.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()


                        While picHand.Top > stops(scanPosition).y

                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(objects(peg), "up", 1)


                        End While

                    End If

                Else 'he puts down the peg

                    If peg = 0 Then 'Nothing there

                        BADSTAT()
                        robotHand.move_down_until(picBack1.Top - objects(1).pb.Height - 200, setKillCycles) 'move down

                        form_hand_close(10)

                        MyPlayer.SoundLocation = appPath + "aobj_say_no_pickup.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()

                        form_hand_open(10)
                        robotHand.move_up_until(stops(scanPosition).y, setKillCycles)

                    Else

                        While objects(peg).pb.Top + objects(peg).pb.Height < picBack1.Top
                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(objects(peg), "down", 1)

                        End While

                        pegboard(scanPosition).hasPeg = peg

                        peg = 0

                        MyPlayer.SoundLocation = appPath + "aobj_peg_down_light.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()

                        ' peg is 0 here, so the item is read through the slot.
                        form_hand_open(holding(pegboard(scanPosition).hasPeg))

                        While picHand.Top > stops(scanPosition).y

                            robotHand.move_up_amount(1, setKillCycles)

                        End While

                    End If

                End If

            End If


            If 3 <= scanPosition And scanPosition <= 4 Then ' where stands for the nummber of pegboards with holes

                If peg > 0 Then 'He's holding a peg so see if it aligns and if not then I move the hand as far as I can.

                    If (pegboard(scanPosition).hasPeg > 0) Then 'This is safety code see if the slot has a peg in case the handwrote over it

                        BADSTAT()

                        While objects(peg).pb.Top + objects(peg).pb.Height < objects(pegboard(scanPosition).hasPeg).pb.Top

                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(objects(peg), "down", 1)

                        End While

                        MyPlayer.SoundLocation = appPath + "aobj_peg_collide.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()

                        MyPlayer.SoundLocation = appPath + "aobj_say_peg_in_way.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()


                        While picHand.Top > stops(scanPosition).y

                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(objects(peg), "up", 1)

                        End While

                    Else 'put the peg in

                        'lower the peg slowly until gravity makes it drop
                        While objects(peg).pb.Top < objectsholder(scanPosition - 2).pb.Top - objects(peg).pb.Height

                            robotHand.move_down_amount(1, setKillCycles)
                            move_amount(objects(peg), "down", 1)

                        End While

                        ' There is no tag check here. Both bulbs carry "bulb" and fit either
                        ' socket, and the socket tag only picks the lit image.
                        form_hand_open(holding(peg))

                        ' The socket is drawn over the falling bulb, whereas the lollipop is
                        ' brought in front of its stick.
                        objectsholder(scanPosition - 2).pb.BringToFront()
                        While objects(peg).pb.Top < objectsholder(scanPosition - 2).pb.Top - objectsholder(scanPosition - 2).YoffSet
                            move_amount(objects(peg), "down", 1)
                            kill_time(setKillCycles * 3) ' kill time grab and move the peg down acalculating the shadow move hount until movement is okay
                        End While


                        If objects(peg).pb.Image IsNot Nothing Then objects(peg).pb.Image.Dispose()
                        ' After the shuffle requiredColor is only "green" or "orange", so anything
                        ' not green gets the orange image.
                        If pegboard(scanPosition).requiredColor = "green" Then
                            objects(peg).pb.Image = System.Drawing.Image.FromFile(appPath + "light_bulb_on_green.jpg")
                        Else
                            objects(peg).pb.Image = System.Drawing.Image.FromFile(appPath + "light_bulb_on_orange.jpg")
                        End If
                        System.Windows.Forms.Application.DoEvents()

                        MyPlayer.SoundLocation = appPath + "aobj_electric.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()

                        pegboard(scanPosition).hasPeg = peg

                        peg = 0

                        'bring the hand up
                        While picHand.Top > stops(scanPosition).y
                            robotHand.move_up_amount(1, setKillCycles)
                        End While

                    End If

                Else 'He doesn't have anything - check if any pegs are in the holes

                    ' grab the peg
                    If pegboard(scanPosition).hasPeg > 0 Then 'this grabs the peg

                        peg = pegboard(scanPosition).hasPeg
                        robotHand.move_down_until(objects(peg).pb.Top + objects(peg).YoffSet - robotHand.getYOffSet(), setKillCycles) 'Pick Up Peg
                        form_hand_close(holding(peg))
                        ' The bulb shows unlit as soon as it is gripped, before it is lifted.
                        If objects(peg).pb.Image IsNot Nothing Then objects(peg).pb.Image.Dispose()
                        objects(peg).pb.Image = System.Drawing.Image.FromFile(appPath + "light_bulb_off.jpg")
                        System.Windows.Forms.Application.DoEvents()
                        ' The first lift clears the bulb from the socket top, and the second
                        ' brings it to the stop height.
                        While objects(peg).pb.Top + objects(peg).pb.Height > objectsholder(scanPosition - 2).pb.Top

                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(objects(peg), "up", 1) 'move with the hand for a while

                        End While
                        System.Windows.Forms.Application.DoEvents()
                        While picHand.Top > stops(scanPosition).y

                            robotHand.move_up_amount(1, setKillCycles)
                            move_amount(objects(peg), "up", 1) 'move with the hand for a while

                        End While

                        ' Cleared only after the lift, unlike the start slots, which clear during
                        ' it.
                        pegboard(scanPosition).hasPeg = 0
                    Else 'bad place

                        BADSTAT()

                        While picHand.Top + robotHand.getheight < objectsholder(1).pb.Top
                            robotHand.move_down_amount(1, setKillCycles)
                        End While


                        form_hand_close(10) 'tries wait until it grabs not know if it has a peg
                        MyPlayer.SoundLocation = appPath + "aobj_say_no_pickup.wav"
                        MyPlayer.Load()
                        MyPlayer.PlaySync()
                        form_hand_open(10)

                        While picHand.Top > stops(scanPosition).y
                            robotHand.move_up_amount(1, setKillCycles)
                        End While

                    End If

                End If


            End If


            ' The same completion rule as in Lollypop_2.
            allDoneFlag = True

            activityEndTime = Now

            For count = 3 To 4

                If pegboard(count).hasPeg = 0 Then
                    allDoneFlag = False
                End If

            Next

            If allDoneFlag = True Then Exit Do

        Loop

        activityStatus = "Finished the activity"

        '*********** Write out Activity Stats
        write_stats()

        'Reward Screen
        Reward_Screen()

    End Sub

End Class
