Imports System.IO.Ports
Imports System.IO
Imports Microsoft.Win32

Imports System.Threading
Imports System.Threading.Thread
Imports System.Runtime.InteropServices


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "DEMO"
    Public Sub Silverware()
        Dim i As Integer

        ' Indexes 1 to 4 are used: stop 1 is the belt pickup spot, and stops 2 to 4 are the
        ' holders.
        Dim scanStop(4) As scanStops
        Dim current_scan As Integer
        Dim vertical_spacing(6) As Integer
        Dim holdItem As Integer
        Dim stepCount As Integer
        Dim task_complete As Boolean
        Dim hand As hand
        Dim scanpegboard() As pegboardInfo
        Dim scanItems() As pegInfo
        Dim scan_sprite() As graphic
        Dim pegboard_sprite() As graphic
        Dim pegboard_file(6) As String
        Dim scan_file(6) As String
        Dim closeAmount(1) As Integer

        Dim randomize_on As Boolean
        Dim randomize_pegboard As Boolean
        Dim k As Integer

        Dim wait_time As Integer


        clearPicBoxes()

        up_pressed = True                   'response to move up is correct 
        pressed_esc = False


        FrameActivity.Visible = False
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        Dim player As New System.Media.SoundPlayer

        Dim encoding As Boolean

        LabelActivity.Text = "Sort the silverware"

        randomize_on = False
        randomize_pegboard = False
        encoding = False
        task_complete = False

        wait_time = 500

        'Initialize scan stops:
        For i = 1 To 1
            scanStop(i).x = 0
            scanStop(i).y = 0
            closeAmount(i) = 10
        Next i

        ' This method holds the UI thread in long loops. Showing the form and calling DoEvents
        ' lets it paint, and lets pending messages be handled, before the blocking steps.
        Me.Show()
        Application.DoEvents()

        'Initialize for this activity: data type, img files, etc.
        ReDim scan_sprite(6)
        ReDim pegboard_sprite(9)
        ReDim scanItems(6)
        ' Indexes 1 to 6 hold each item's hasPeg. Indexes 7 to 9 hold the requiredColor of the
        ' three holders.
        ReDim scanpegboard(9)


        scan_file(1) = "silverware_spoon.jpg" : scan_sprite(1).color = "spoon" : scanpegboard(1).hasPeg = 1
        scan_file(2) = "silverware_spoon.jpg" : scan_sprite(2).color = "spoon" : scanpegboard(2).hasPeg = 2
        scan_file(3) = "silverware_knife.jpg" : scan_sprite(3).color = "knife" : scanpegboard(3).hasPeg = 3
        scan_file(4) = "silverware_knife.jpg" : scan_sprite(4).color = "knife" : scanpegboard(4).hasPeg = 4
        scan_file(5) = "silverware_fork.jpg" : scan_sprite(5).color = "fork" : scanpegboard(5).hasPeg = 5
        scan_file(6) = "silverware_fork.jpg" : scan_sprite(6).color = "fork" : scanpegboard(6).hasPeg = 6

        pegboard_file(1) = "silverware_holder_knife.jpg" : scanpegboard(7).requiredColor = "knife"
        pegboard_file(2) = "silverware_holder_spoon.jpg" : scanpegboard(8).requiredColor = "spoon"
        pegboard_file(3) = "silverware_holder_fork.jpg" : scanpegboard(9).requiredColor = "fork"

        'Pegboard holes match, but will be shuffled at start of activity.

        Randomize()                                                     'initialize random seed

        randomize_on = True
        If randomize_on = True Then
            For bandNumber = 1 To 6
                Dim xChange As Integer

                ' Rnd returns a value from 0 up to but not including 1, so this gives 1 to 6. For
                ' example, 0.0 gives 1 and 0.99 gives Int(6.94) = 6.
                xChange = Int((6 * Rnd()) + 1)
                'Make second random choice equal to "1". (6 - 1) is only 5 places,
                ' but we need 6. So add 1.

                switchStrings(scan_file(bandNumber), scan_file(xChange))
                ' File name and color are swapped with the same xChange, so each picture keeps its
                ' own color. hasPeg is not swapped and stays equal to the slot number.
                switchStrings(scan_sprite(bandNumber).color, scan_sprite(xChange).color)
            Next bandNumber
        End If

        ' Randomly switch pegboard holes
        ' and shuffle pegboard file names.
        randomize_pegboard = True
        If randomize_pegboard = True Then
            For bandNumber = 1 To 3
                Dim xChange As Integer

                xChange = Int((3 * Rnd()) + 1)

                switchStrings(pegboard_file(bandNumber), pegboard_file(xChange))
                ' Both swaps use the same pair of indexes, so each holder's image file stays
                ' paired with its requiredColor in slots 7 to 9.
                switchStrings(scanpegboard(bandNumber + 6).requiredColor, scanpegboard(xChange + 6).requiredColor)
            Next bandNumber
        End If

        set_file(appPath & scan_file(1), 1, scan_sprite(1), 0, 5)          'set first interactive band file
        set_file(appPath & scan_file(2), 2, scan_sprite(2), 0, 5)          'set second interactive band file
        set_file(appPath & scan_file(3), 3, scan_sprite(3), 0, 5)          'set third interactive band file
        set_file(appPath & scan_file(4), 4, scan_sprite(4), 0, 5)          'set fourth interactive band file
        set_file(appPath & scan_file(5), 5, scan_sprite(5), 0, 5)          'set fifth interactive band file
        set_file(appPath & scan_file(6), 6, scan_sprite(6), 0, 5)

        'Mobile pegboard.
        set_file(appPath & pegboard_file(1), 7, pegboard_sprite(1), 112, 60)
        set_file(appPath & pegboard_file(2), 8, pegboard_sprite(2), 112, 60)
        set_file(appPath & pegboard_file(3), 9, pegboard_sprite(3), 112, 60)

        ' Each holder's bottom sits at y 650 whatever its image height. For example, a height of
        ' 100 gives Top 550.
        set_location(450, 650 - pegboard_sprite(1).pb.Height, pegboard_sprite(1).pb)
        set_location(600, 650 - pegboard_sprite(2).pb.Height, pegboard_sprite(2).pb)
        set_location(750, 650 - pegboard_sprite(3).pb.Height, pegboard_sprite(3).pb)


        picBack1.Left = 1                                                  'sets active conveyor belt crawler
        picBack1.Top = 550
        picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True

        ' All items start at x -86, with their bottoms on the belt top at y 550. Each one enters
        ' only when it is slid in.
        set_location(-86, picBack1.Top - scan_sprite(1).pb.Height, scan_sprite(1).pb)        'set initial locations for scan items
        set_location(-86, picBack1.Top - scan_sprite(2).pb.Height, scan_sprite(2).pb)
        set_location(-86, picBack1.Top - scan_sprite(3).pb.Height, scan_sprite(3).pb)
        set_location(-86, picBack1.Top - scan_sprite(4).pb.Height, scan_sprite(4).pb)
        set_location(-86, picBack1.Top - scan_sprite(5).pb.Height, scan_sprite(5).pb)
        set_location(-86, picBack1.Top - scan_sprite(6).pb.Height, scan_sprite(6).pb)

        Dim position As Integer

        'set up position vertical
        position = 40

        Hand_Filename = "hand"
        Timer_Hand.Interval = 25                                            'depends on graphics used in animation
        hand = New hand(3, position, "open", "hand", 74, 176)

        scanStop(1).x = 170 : scanStop(1).y = position                                 ' set scan starting point

        ' Stops 2 to 4 are the three holders, left to right, taken from the x of pegboard_sprite 1
        ' to 3.
        scanStop(2).x = pegboard_sprite(1).pb.Left + pegboard_sprite(1).XoffSet - hand.getXOffSet - 85
        scanStop(2).y = position
        scanStop(3).x = pegboard_sprite(2).pb.Left + pegboard_sprite(1).XoffSet - hand.getXOffSet - 85
        scanStop(3).y = position
        scanStop(4).x = pegboard_sprite(3).pb.Left + pegboard_sprite(1).XoffSet - hand.getXOffSet - 85
        scanStop(4).y = position


        For i = 1 To 6                                             'show all items
            showGraphic(scan_sprite(i))                             'show all interactive bands
        Next i

        For i = 1 To 3
            showGraphic(pegboard_sprite(i))
        Next i

        Settings.activityName = currentActivity
        Settings.activityStartTime = Now()                              'set start time
        Settings.activityNumPresses = 0                                 'initializes correct and iestimli presses to 0
        Settings.activityNumWrong = 0
        Settings.activityStatus = "Did not finish the activity"
        Application.DoEvents()
        player.SoundLocation = appPath & "announce_silverware.wav"
        player.Load()
        ' PlaySync blocks until the announcement ends, so the hand does not move while it plays.
        player.PlaySync()                                                  'announces what activity is

        'Move to first scan point:
        hand.move_right_until(scanStop(1).x - hand.getXOffSet, Settings.setKillCycles)

        current_scan = 1                                                'current_scan is the is set of instructions in scanstops. Initialized, then incremented each time a pick is made
        player.SoundLocation = appPath & "aobj_scan_noise.wav"
        player.Load()
        player.Play()

        ' stepCount = 1 means item 1 is the one on the belt. The value also selects which
        ' scan_sprite slides in.
        stepCount = 0                                                   'steps of movement of band set to 0 
        stepCount = stepCount + 1                                       'steps of movement of band increment each time a band is moved

        ' Conveyer belt movement.
        picBack1.Left = 1                                               'sets active conveyor belt crawler whenever bands move
        picBack1.Top = 550
        picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_active.jpg")
        picBack1.Visible = True
        player.SoundLocation = appPath & "aobj_conveyer.wav"
        player.Load()
        player.PlayLooping()                                               'moving conveyor belt

        ' Only the item numbered stepCount moves. It slides 1 px per pass from x -86 until its
        ' Left reaches scanStop(1).x (170).
        Do While scan_sprite(stepCount).pb.Left < scanStop(1).x
            scan_sprite(stepCount).pb.Left = scan_sprite(stepCount).pb.Left + 1
            kill_time(setKillCycles)
            Application.DoEvents()
        Loop

        'Conveyer belt movement only.
        player.Stop()                                                      'kill conveyor belt noise
        picBack1.Left = 1                                               'stop conveyor belt when band gets to hand
        picBack1.Top = 550
        picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
        picBack1.Visible = True

        Do
            'This continues until activity completion.

            Application.DoEvents()
            ' pressed_esc and pressed_enter are checked after this call returns.
            wait_for_step()
            Application.DoEvents()

            ' Esc writes stats with the status still "Did not finish the activity" and leaves
            ' without the reward screen.
            If pressed_esc = True Then
                Settings.activityEndTime = Now()                        'ends timer, when a key is pressed 
                Settings.write_stats()                                  'writes data
                Exit Sub
            Else
                ' Enter counts a press and then falls through to the action for the current stop.
                ' Any other step skips to the next stop and uses Continue Do, so the action and
                ' the completion check are skipped.
                If pressed_enter Then                                   'coin is dropped, send to process to exchange bands and hands.
                    Settings.activityNumPresses = Settings.activityNumPresses + 1      'increment timielapsedli presses
                    player.SoundLocation = appPath & "aobj_enter_pressed.wav"
                    player.Load()
                    player.Play()

                Else
                    current_scan = current_scan + 1

                    'Has hand finished first pass? If so, back to beginning:
                    If current_scan > 4 Then
                        current_scan = 1
                        player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                        player.Load()
                        player.PlayLooping()                               'begin scanning sound back at the beginning of band

                        If holdItem = 0 Then
                            'Move the hand back to the beginning.
                            hand.move_left_until(scanStop(current_scan).x - hand.getXOffSet, setKillCycles / 8)

                        Else
                            'Move the active band back to the beginning with the hand.
                            Do While picHand.Left > scanStop(current_scan).x - hand.getXOffSet
                                'Move the active band with the hand.
                                hand.move_left_amount(1, setKillCycles / 16)
                                move_amount(scan_sprite(holdItem), "left", 1)
                            Loop
                        End If

                        'We are at the beginning. Stop the scanning noise.
                        player.Stop()

                    End If

                    ' current_scan only gets back to 1 through the wrap above, so this branch runs
                    ' right after the hand has already moved back to stop 1.
                    If current_scan = 1 Then
                        'Announce going to next item.
                        player.SoundLocation = appPath & "aobj_hand_next.wav"
                        player.Load()
                        player.Play()

                        ' Another item to the right.
                        Do While picHand.Left < scanStop(current_scan).x - hand.getXOffSet
                            If holdItem > 0 Then
                                'Move the active band with the hand.
                                hand.move_right_amount(1, setKillCycles)
                                move_amount(scan_sprite(holdItem), "right", 1)
                            Else
                                hand.move_right_amount(1, setKillCycles)
                            End If

                        Loop

                    Else
                        'Announce going to next item.
                        player.SoundLocation = appPath & "aobj_hand_next.wav"
                        player.Load()
                        player.Play()

                        ' Another item to the right.
                        Do While picHand.Left < scanStop(current_scan).x
                            If holdItem > 0 Then
                                'Move the active band with the hand.
                                hand.move_right_amount(1, setKillCycles)
                                move_amount(scan_sprite(holdItem), "right", 1)
                            Else
                                hand.move_right_amount(1, setKillCycles)
                            End If

                        Loop
                    End If

                    'Reinitiate hand noise, as long as no coin
                    player.SoundLocation = appPath & "aobj_scan_noise.wav"
                    player.Load()
                    player.Play()

                    Continue Do
                End If
            End If

            ' This is the same as current_scan = 1, the belt pickup spot. In this loop,
            ' scanpegboard(current_scan).hasPeg is only ever read here, so only index 1 is used,
            ' for the item waiting on the belt.
            If current_scan >= 1 And current_scan <= 1 Then
                ' current_scan is a pickup spot. Does it have a peg?
                If scanpegboard(current_scan).hasPeg > 0 Then
                    'Band is here.
                    If holdItem = 0 Then

                        'hasPeg is set to the number of the band that grabs
                        ' current_scan. No longer nothing (zero).
                        holdItem = scanpegboard(current_scan).hasPeg

                        hand.move_down_until(scan_sprite(holdItem).pb.Top + scan_sprite(holdItem).YoffSet - hand.getYOffSet, setKillCycles)
                        form_hand_close(closeAmount(1))                    'closes hand 

                        player.SoundLocation = appPath & "aobj_grab_peg.wav"
                        player.Load()
                        player.Play()                                       'grab band noise 
                        Do While picHand.Top > scanStop(current_scan).y                  ' This moves it up every step.
                            hand.move_up_amount(1, setKillCycles)

                            move_amount(scan_sprite(holdItem), "up", 1)
                            ' Clearing the slot means a second Enter at stop 1 while holding takes
                            ' the other branch and does not grab again.
                            scanpegboard(current_scan).hasPeg = 0
                        Loop

                    Else
                        'Putting a band back
                        BADSTAT()                                        'alerts badstat coin is blocked

                        'Start with the hand down, and then move the object(s) down until
                        ' the bottom of the held band encounters the top of the band below it.

                        k = 0

                        ' k counts the pixels moved down, so the For loop below lifts
                        ' hand and item by exactly the same amount. This puts them back at scan
                        ' height.
                        Do While scan_sprite(holdItem).pb.Top + scan_sprite(holdItem).pb.Height < scan_sprite(scanpegboard(current_scan).hasPeg).pb.Top
                            'Band bottom has not yet encountered the top of the band below it.
                            hand.move_down_amount(1, setKillCycles)

                            move_amount(scan_sprite(holdItem), "down", 1)   'moves band down 1 pixel

                            k = k + 1
                        Loop

                        ' The held band bottom has encountered the top of the band below it.
                        ' Put the band back up. Do not return it.
                        player.SoundLocation = appPath & "aobj_coin_collide.wav"
                        player.Load()
                        player.PlaySync()                                      'sounds if band collides

                        player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                        player.Load()
                        player.PlaySync()

                        For i = 1 To k
                            hand.move_up_amount(1, setKillCycles)
                            move_amount(scan_sprite(holdItem), "up", 1)
                        Next i
                    End If

                Else
                    If holdItem = 0 Then
                        'Nothing to bring back here so we move back.
                        BADSTAT()

                        ' With nothing on the belt, the hand closes on empty space 200 px above
                        ' the item line and then rises again.
                        hand.move_down_until(picBack1.Top - scan_sprite(1).pb.Height - 200, setKillCycles)

                        form_hand_close(10)                                      'closes hand
                        player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                        player.Load()
                        player.PlaySync()
                        form_hand_open(10)
                        hand.move_up_until(scanStop(current_scan).y, setKillCycles)
                    Else
                        'Dropping a band into one of the holes. This block checks for interaction between top of hand and bottom of band
                        Do While scan_sprite(holdItem).pb.Top + scan_sprite(holdItem).pb.Height < picBack1.Top
                            hand.move_down_amount(1, setKillCycles)
                            move_amount(scan_sprite(holdItem), "down", 1)
                        Loop

                        ' The item goes back onto the belt, and the pickup slot records it so it
                        ' can be picked up again.
                        scanpegboard(current_scan).hasPeg = holdItem
                        holdItem = 0


                        player.SoundLocation = appPath & "aobj_garbage_collide.wav"
                        player.Load()
                        player.PlaySync()                                      'sounds if band collides 
                        form_hand_open(closeAmount(1))
                        Do While picHand.Top > scanStop(current_scan).y                          ' This moves it up every step.
                            hand.move_up_amount(1, setKillCycles)
                        Loop
                    End If
                End If
            End If

            If current_scan >= 2 And current_scan <= 4 Then
                If holdItem > 0 Then
                    'Object being held is a peg. If colors match, drop it,
                    ' else move the peg back to the start point.

                    If scan_sprite(holdItem).color <> scanpegboard(current_scan + 5).requiredColor Then
                        BADSTAT()
                        ' BringToFront puts each control on top, so the holders, brought last, are
                        ' drawn over the item. The item then seems to dip behind the holder's
                        ' front.
                        scan_sprite(holdItem).pb.BringToFront()
                        pegboard_sprite(1).pb.BringToFront()
                        pegboard_sprite(2).pb.BringToFront()
                        pegboard_sprite(3).pb.BringToFront()
                        ' The item is lowered only until its bottom is 10 px past the holder top,
                        ' and is then lifted back. A wrong item is never released.
                        Do While scan_sprite(holdItem).pb.Top + scan_sprite(holdItem).pb.Height < pegboard_sprite(1).pb.Top + 10
                            hand.move_down_amount(1, setKillCycles)
                            move_amount(scan_sprite(holdItem), "down", 1)
                        Loop

                        ' Have the computer say "No good here."
                        player.SoundLocation = appPath & "aobj_say_not_belong.wav"
                        player.Load()
                        player.PlaySync()

                        While picHand.Top > scanStop(current_scan).y
                            hand.move_up_amount(1, setKillCycles)
                            move_amount(scan_sprite(holdItem), "up", 1)
                            Application.DoEvents()
                        End While

                    Else
                        ' The band belongs in the hole just below it.

                        pegboard_sprite(1).pb.BringToFront()
                        pegboard_sprite(2).pb.BringToFront()
                        pegboard_sprite(3).pb.BringToFront()

                        ' The hand carries the item down until its top is 60 px above the holder
                        ' top. After that the hand opens and the item sinks alone in the loop
                        ' below.
                        Do While scan_sprite(holdItem).pb.Top < pegboard_sprite(1).pb.Top - 60
                            hand.move_down_amount(1, setKillCycles)
                            move_amount(scan_sprite(holdItem), "down", 1)
                        Loop

                        ' When the band is full down, open the hand.
                        form_hand_open(closeAmount(1))

                        ' Make the pegboard top layer again.


                        scan_sprite(holdItem).pb.BringToFront()
                        pegboard_sprite(1).pb.BringToFront()
                        pegboard_sprite(2).pb.BringToFront()
                        pegboard_sprite(3).pb.BringToFront()

                        ' Holders are placed so their bottoms are at y 650. If their images are
                        ' the same height, their tops match and this loop stops at the holder top.
                        Do While scan_sprite(holdItem).pb.Top < pegboard_sprite(1).pb.Top _
                                Or scan_sprite(holdItem).pb.Top < pegboard_sprite(2).pb.Top

                            move_amount(scan_sprite(holdItem), "down", 1)
                            kill_time(setKillCycles / 2)
                            Application.DoEvents()
                        Loop

                        ' A sorted item is hidden and never shown again. holdItem is reset only
                        ' when another item is slid in.
                        scan_sprite(holdItem).pb.Visible = False

                        player.SoundLocation = appPath & "aobj_garbage_collide.wav"
                        player.Load()
                        player.PlaySync()

                        ' Have the computer say "Very good."
                        player.SoundLocation = appPath & "aobj_say_very_good.wav"
                        player.Load()
                        player.PlaySync()

                        While picHand.Top > scanStop(current_scan).y
                            hand.move_up_amount(1, setKillCycles / 2)
                            Application.DoEvents()
                        End While

                        ' This is using stepCount to keep track of how many item
                        ' have already been sorted.
                        stepCount = stepCount + 1              'stepCount is 1 more when the next band is dropped.

                        ' stepCount starts at 1 for the first item, so the sixth correct drop
                        ' makes it 7. At that point no item is left to slide in, and the check
                        ' below ends the loop.
                        If stepCount < 7 Then
                            ' Reset the conveyor belt.
                            'sets active conveyor belt crawler

                            picBack1.Left = 1
                            picBack1.Top = 550
                            If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                            picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_active.jpg")
                            picBack1.Visible = True

                            player.SoundLocation = appPath & "aobj_conveyer.wav"
                            player.Load()
                            player.PlayLooping()                               'moving conveyor belt

                            Do While scan_sprite(stepCount).pb.Left < scanStop(1).x
                                scan_sprite(stepCount).pb.Left = scan_sprite(stepCount).pb.Left + 1
                                kill_time(setKillCycles)
                                Application.DoEvents()
                            Loop

                            'Conveyer belt movement only.
                            player.Stop()                                       'kill conveyor belt noise
                            picBack1.Left = 1                               'stop conveyor belt when band gets to hand
                            picBack1.Top = 550
                            If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
                            picBack1.Image = Image.FromFile(appPath & "conveyer_rollers_inactive.jpg")
                            picBack1.Visible = True


                            ' The item just slid in is scan_sprite(stepCount), so the pickup slot
                            ' now points at it. The next Enter at stop 1 grabs this item.
                            scanpegboard(1).hasPeg = stepCount      ' First whole is now full.
                            holdItem = 0                            ' Get another from the conveyer.
                        End If
                    End If

                Else
                    'To get here, hand must be at a holder, empty.
                    BADSTAT()

                    ' The empty hand goes down until its bottom reaches the holder top, closes on
                    ' nothing and goes back up.
                    Do While picHand.Top + hand.getheight < pegboard_sprite(1).pb.Top
                        hand.move_down_amount(1, setKillCycles)
                    Loop
                    form_hand_close(10)

                    player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
                    player.Load()
                    player.PlaySync()
                    form_hand_open(10)
                    Do While picHand.Top > scanStop(current_scan).y
                        hand.move_up_amount(1, setKillCycles)
                    Loop

                End If
            End If

            ' activityEndTime is overwritten on every pass. Its final value is the time of the
            ' last completed step.
            task_complete = True                                           'if all 6 bands are moved, set this up
            Settings.activityEndTime = Now()                            'ends timer, when a key is pressed

            ' The activity is finished only after all six items are dropped into matching holders.
            ' Wrong drops and returns to the belt never raise stepCount.
            If stepCount < 7 Then
                task_complete = False
            End If
            If task_complete Then
                'Ends activity when all the bands have been moved.
                Exit Do
            End If

        Loop

        Settings.activityStatus = "Finished the activity"
        Settings.write_stats()
        Reward_Screen()

    End Sub
#End Region

End Class
