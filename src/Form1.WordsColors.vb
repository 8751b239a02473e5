' Runs a switch-scanned matching activity in which a robot-hand picture carries colored box
' pictures from a table onto word bases whose color names they must match. clearPicBoxes resets
' the shared picture boxes, their stacking order, a keystroke flag and the press and wrong
' counters, and words_colors_3 calls it before laying out its own pictures. Both parts of the
' activity share one slot numbering: slots 1 to 3 are table spots and 4 to 6 are word bases, and
' each slot has a hand stop in scanBoxes and an occupancy entry in pegboardParams. Each cycle
' waits for a step or Enter, moves the hand, then picks up, drops or refuses a peg, and it ends
' when every base holds a peg or Escape is pressed.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Clear Pic Boxes"

    ''' <summary>
    ''' Hides every shared picture box, parks it off the form at Left -500, restores a fixed
    ''' stacking order and resets the per-activity counters, so leftovers from an earlier activity
    ''' don't show.
    ''' </summary>
    Sub clearPicBoxes()
        Graphic1.Visible = False
        Graphic2.Visible = False
        Graphic3.Visible = False
        Graphic4.Visible = False
        Graphic5.Visible = False
        Graphic6.Visible = False
        Graphic7.Visible = False
        Graphic8.Visible = False
        Graphic9.Visible = False
        picBack1.Visible = False
        picBack2.Visible = False
        picHand.Visible = False

        ' Parking boxes at x -500 as well as hiding them keeps a box out of view if it is made
        ' visible again before it is moved.
        Graphic1.Left = -500
        Graphic2.Left = -500
        Graphic3.Left = -500
        Graphic4.Left = -500
        Graphic5.Left = -500
        Graphic6.Left = -500
        Graphic7.Left = -500
        Graphic8.Left = -500
        Graphic9.Left = -500
        picBack1.Left = -500
        picBack2.Left = -500
        picHand.Left = -500
        ' The backgrounds go to the bottom, then Graphic9 down to Graphic1 are each brought to the
        ' front in turn, so the last call wins: Graphic1 ends topmost and Graphic9 sits just above
        ' the backgrounds.
        picBack1.SendToBack()
        picBack2.SendToBack()
        Graphic9.BringToFront()
        Graphic8.BringToFront()
        Graphic7.BringToFront()
        Graphic6.BringToFront()
        Graphic5.BringToFront()
        Graphic4.BringToFront()
        Graphic3.BringToFront()
        Graphic2.BringToFront()
        Graphic1.BringToFront()

        '*** Return Keystroke to default values
        Keystrokes.up_clicked = True
        ' The counters start at zero for the next activity, and words_colors_3 sets them again
        ' when its timing starts.
        activityNumPresses = 0
        activityNumWrong = 0


        'Move the hand out of the picturebox's way

        picHand.SendToBack()
        ' Lets the form repaint the hidden boxes before the caller starts drawing its own layout.
        Application.DoEvents()
    End Sub
#End Region

#Region "words_colors_3"
    ''' <summary>
    ''' Builds the layout, then runs the scan-and-select loop until all three word bases are filled
    ''' or Escape is pressed. On Escape the stats are written with the status left at its
    ''' not-finished text; on completion the status is set to finished before the stats and the
    ''' reward screen.
    ''' </summary>
    Public Sub words_colors_3()

        ' Slot indices run from 1 to MaxPegboards, and the arrays are declared with that upper
        ' bound, so index 0 is unused throughout.
        Const MaxPegboards = 6
        Const MaxPegs = 3


        ' scanBoxes(i) holds the hand's stopping point for slot i, where 1 to 3 are the table
        ' spots and 4 to 6 are the word bases.
        Dim scanBoxes(MaxPegboards) As scanStops

        Dim pegImageFile(3) As String
        Dim base(3) As String

        ' Grip times per peg, passed to form_hand_close; every entry is set to 10 below.
        Dim timer_ticks(MaxPegboards) As Integer

        clearPicBoxes()
        ' Clearing pressed_esc before the loop keeps an Escape left over from an earlier activity
        ' from ending this one at its first step.
        Keystrokes.up_pressed = True
        Keystrokes.pressed_esc = False

        FrameActivity.Visible = False
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        ' One player is reused for every sound: Play returns at once, PlaySync blocks until the
        ' clip ends, and PlayLooping keeps going until Stop.
        Dim soundPlayer As New System.Media.SoundPlayer()

        With soundPlayer

            Dim CurrentPeg As Integer
            Dim scanIndex As Integer
            Dim i As Integer


            LabelActivity.Text = "Put the colored boxes over the matching word"

            Dim temp As Boolean = False
            Dim temp2 As Boolean = False
            ' PegInPlace is set to True right before the only test of it, so the color check below
            ' always runs.
            Dim PegInPlace As Boolean = False

            Dim PegboardFull As Boolean = False

            Dim FloorLevel As Integer

            'Set all timer ticks = 10

            For i = 1 To 6
                scanBoxes(i).x = 0
                scanBoxes(i).y = 0
                timer_ticks(i) = 10
            Next

            Me.Show()

            Application.DoEvents()

            ' pegFileNames(n) is peg n (its picture, its color and its grip offsets);
            ' pegboardFileNames(n) is word base n, which sits in slot n + 3.
            Dim pegFileNames(MaxPegs) As graphic
            Dim pegboardFileNames(MaxPegs) As graphic

            ' hasPeg on slot s holds the number of the peg resting there, or 0 when the slot is
            ' empty, and requiredColor is set only for bases 4 to 6. CurrentPeg uses the same
            ' numbers, with 0 meaning the hand is empty.
            Dim pegboardParams(MaxPegboards) As pegboardInfo


            ' Each peg's image file and color are set side by side so the shuffle below can swap
            ' them as a pair; peg n starts in table slot n.
            pegImageFile(1) = "words_peg_blue.jpg"
            pegFileNames(1).color = "blue"
            pegboardParams(1).hasPeg = 1


            pegImageFile(2) = "words_peg_green.jpg"
            pegFileNames(2).color = "green"
            pegboardParams(2).hasPeg = 2

            pegImageFile(3) = "words_peg_red.jpg"
            pegFileNames(3).color = "red"
            pegboardParams(3).hasPeg = 3

            base(1) = "base_words_blue.jpg"

            pegboardParams(4).requiredColor = "blue"


            base(2) = "base_words_green.jpg"
            pegboardParams(5).requiredColor = "green"
            base(3) = "base_words_red.jpg"
            pegboardParams(6).requiredColor = "red"


            Randomize()

            Dim randPeg As Integer

            temp = True
            If temp Then
                For i = 1 To 3
                    ' Rnd returns values from 0 up to but not including 1, so randPeg is 1, 2 or
                    ' 3; for example Rnd = 0.72 gives Int(3.16) = 3. Swapping the file and the
                    ' color at the same index keeps each picture matched to its color name.
                    randPeg = Int(3 * Rnd() + 1)

                    switchStrings(pegImageFile(i), pegImageFile(randPeg))

                    'Switch Color in Array
                    switchStrings(pegFileNames(i).color, pegFileNames(randPeg).color)
                Next
            End If


            temp2 = True
            If temp2 Then
                For i = 1 To 3

                    randPeg = Int(3 * Rnd() + 1)

                    'Switch base Name in Array
                    switchStrings(base(i), base(randPeg))

                    ' Each base image and its required color swap at the same index, offset by 3
                    ' because the bases occupy slots 4 to 6. hasPeg is not touched, so peg n still
                    ' sits in slot n after both shuffles.
                    switchStrings(pegboardParams(i + 3).requiredColor, pegboardParams(randPeg + 3).requiredColor)

                Next
            End If




            ' Loads the shuffled pictures: the pegs take graphic numbers 1 to 3 and the bases take
            ' 4 to 6, with offsets 50 and 60.
            set_file(appPath & pegImageFile(1), 1, pegFileNames(1), 0, 0)
            set_file(appPath & pegImageFile(2), 2, pegFileNames(2), 0, 0)
            set_file(appPath & pegImageFile(3), 3, pegFileNames(3), 0, 0)
            set_file(appPath & base(1), 4, pegboardFileNames(1), 50, 60)
            set_file(appPath & base(2), 5, pegboardFileNames(2), 50, 60)
            set_file(appPath & base(3), 6, pegboardFileNames(3), 50, 60)

            set_location(85, 430, pegFileNames(1).pb)
            set_location(215, 430, pegFileNames(2).pb)
            set_location(345, 430, pegFileNames(3).pb)


            set_location(470, 450, pegboardFileNames(1).pb)
            ' Each base is placed 1 pixel right of the previous base's right edge, so the three
            ' form a row starting at x 470.
            set_location(pegboardFileNames(1).pb.Left + pegboardFileNames(1).pb.Width + 1, 450, pegboardFileNames(2).pb)
            set_location(pegboardFileNames(2).pb.Left + pegboardFileNames(2).pb.Width + 1, 450, pegboardFileNames(3).pb)


            ' The rest height is 230 pixels above where a peg's top would be if that peg stood on
            ' the first base.
            FloorLevel = pegboardFileNames(1).pb.Top - pegFileNames(1).pb.Height - 230

            Hand_Filename = "hand_medium"
            Timer_Hand.Interval = 25

            Dim robotHand As hand
            robotHand = New hand(3, FloorLevel, "open", Hand_Filename, 65, 160)

            ' The table stops line up the hand's offset with each peg's own offset, so lowering
            ' the hand lands on that peg.
            For i = 1 To 3
                scanBoxes(i).x = pegFileNames(i).pb.Left + _
                                 pegFileNames(i).XoffSet - robotHand.getXOffSet()

                scanBoxes(i).y = FloorLevel - _
                                 robotHand.getXOffSet()
            Next

            ' The base stops use the same alignment, shifted 20 pixels further left, and sit 65
            ' pixels above FloorLevel.
            For i = 4 To 6
                scanBoxes(i).x = pegboardFileNames(i - 3).pb.Left + _
                                  pegboardFileNames(i - 3).XoffSet - _
                                  robotHand.getXOffSet() - 20
                scanBoxes(i).y = FloorLevel - 65
            Next

            For i = 1 To 3
                showGraphic(pegFileNames(i))
                showGraphic(pegboardFileNames(i))
                ' Bringing each peg forward after its base keeps every peg drawn above the bases.
                pegboardFileNames(i).pb.BringToFront()
                pegFileNames(i).pb.BringToFront()

            Next


            picBack1.Left = 60
            ' The table's top is the bottom edge of peg 1, and a carried peg is lowered to this
            ' Top when it is set back on the table.
            picBack1.Top = pegFileNames(1).pb.Top + pegFileNames(1).pb.Height
            ' Disposing the old image before loading a new one releases it; Image.FromFile keeps
            ' its file locked while the image lives.
            If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
            picBack1.Image = Image.FromFile(appPath & "table_for_pegs.jpg")
            picBack1.Visible = True

            activityName = currentActivity
            activityStartTime = Now()
            activityNumPresses = 0
            activityNumWrong = 0
            ' The status keeps this text unless the loop finishes, so an Escape exit records the
            ' activity as unfinished.
            activityStatus = "Did not finish the activity"
            Application.DoEvents()


            .SoundLocation = appPath & "announce_words_colors.wav"
            .Load()
            ' PlaySync makes the announcement finish before the hand moves and scanning starts.
            .PlaySync()

            robotHand.move_right_until(scanBoxes(1).x, setKillCycles)


            scanIndex = 1

            .SoundLocation = appPath & "aobj_scan_noise.wav"
            .Load()
            .Play()

            Do


                ' In the inner scan loop, each step that is neither Escape nor Enter advances to
                ' the next slot; Enter leaves the loop with scanIndex on the chosen slot.
                Do
                    Application.DoEvents()
                    wait_for_step()
                    Application.DoEvents()
                    If Keystrokes.pressed_esc = True Then
                        activityEndTime = Now()

                        write_stats()

                        Exit Sub
                    ElseIf Keystrokes.pressed_enter = True Then
                        activityNumPresses += 1

                        .SoundLocation = appPath & "aobj_enter_pressed.wav"
                        .Load()
                        .Play()

                        Exit Do

                    Else
                        scanIndex += 1

                        ' Scanning wraps from slot 6 back to 1: a step at slot 6 gives 7, which
                        ' resets to 1.
                        If scanIndex > 6 Then
                            scanIndex = 1

                            .SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                            .Load()
                            .PlayLooping()

                            If CurrentPeg = 0 Then

                                ' An empty hand slides back to 5 pixels short of slot 1's stop in
                                ' one move. A hand holding a peg moves 1 pixel at a time so the
                                ' peg picture moves with it. The looping sound plays until the
                                ' return ends.
                                robotHand.move_left_until(scanBoxes(scanIndex).x - 5, setKillCycles / 8.0)
                            Else

                                Do Until picHand.Left <= scanBoxes(scanIndex).x - 5
                                    robotHand.move_left_amount(1, setKillCycles / 16.0)
                                    move_amount(pegFileNames(CurrentPeg), "left", 1)

                                Loop

                            End If
                            .Stop()
                        End If

                        .SoundLocation = appPath & "aobj_hand_next.wav"
                        .Load()
                        .Play()

                        ' Moving right 1 pixel at a time until the stop is reached covers both a
                        ' normal step and a wrap, which leaves the hand 5 pixels short.
                        Do While picHand.Left < scanBoxes(scanIndex).x

                            If CurrentPeg > 0 Then
                                robotHand.move_right_amount(1, setKillCycles)
                                move_amount(pegFileNames(CurrentPeg), "right", 1)
                            Else

                                robotHand.move_right_amount(1, setKillCycles)

                            End If

                        Loop

                        .SoundLocation = appPath & "aobj_scan_noise.wav"
                        .Load()
                        .Play()

                    End If

                Loop


                ' At a table slot the hand picks up a peg if it is empty, collides if the slot
                ' already holds another peg, sets down its peg if the slot is empty, and otherwise
                ' refuses.
                If scanIndex >= 1 And scanIndex <= 3 Then


                    If pegboardParams(scanIndex).hasPeg > 0 Then
                        If CurrentPeg = 0 Then
                            CurrentPeg = pegboardParams(scanIndex).hasPeg

                            ' Lowers the hand until its grip offset lines up with the peg's grip
                            ' point below the peg's top.
                            robotHand.move_down_until(pegFileNames(CurrentPeg).pb.Top + pegFileNames(CurrentPeg).YoffSet - _
                                             robotHand.getYOffSet(), setKillCycles)

                            form_hand_close(timer_ticks(CurrentPeg))

                            .SoundLocation = appPath & "aobj_grab_peg.wav"
                            .Load()
                            .Play()

                            ' The peg rises with the hand to the scan height, and the slot is
                            ' cleared inside the loop, so it is empty by the time the loop ends.
                            Do While picHand.Top > scanBoxes(scanIndex).y
                                robotHand.move_up_amount(1, setKillCycles)
                                move_amount(pegFileNames(CurrentPeg), "up", 1)
                                pegboardParams(scanIndex).hasPeg = 0
                            Loop
                        Else

                            BADSTAT()

                            ' Lowers the carried peg until its bottom edge reaches the top of the
                            ' peg already in the slot, then plays the collision and lifts the peg
                            ' back, leaving both pegs where they were.
                            Do While pegFileNames(CurrentPeg).pb.Top + _
                                     pegFileNames(CurrentPeg).pb.Height < _
                                    pegFileNames(pegboardParams(scanIndex).hasPeg).pb.Top


                                robotHand.move_down_amount(1, setKillCycles)
                                move_amount(pegFileNames(CurrentPeg), "down", 1)

                            Loop

                            .SoundLocation = appPath & "aobj_peg_collide.wav"
                            .Load()
                            .PlaySync()

                            .SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                            .Load()
                            .PlaySync()


                            Do While picHand.Top > scanBoxes(scanIndex).y
                                robotHand.move_up_amount(1, setKillCycles)
                                move_amount(pegFileNames(CurrentPeg), "up", 1)

                            Loop

                        End If

                    Else

                        If CurrentPeg <> 0 Then

                            ' Lowers the carried peg until its bottom reaches the table top, then
                            ' records it in this slot before the hand releases it.
                            Do While pegFileNames(CurrentPeg).pb.Top + _
                                     pegFileNames(CurrentPeg).pb.Height < _
                                     picBack1.Top

                                robotHand.move_down_amount(1, setKillCycles)
                                move_amount(pegFileNames(CurrentPeg), "down", 1)

                            Loop

                            pegboardParams(scanIndex).hasPeg = CurrentPeg

                            CurrentPeg = 0

                            .SoundLocation = appPath & "aobj_peg_down_light.wav"
                            .Load()
                            .PlaySync()

                            form_hand_open(10)

                            Do While picHand.Top > scanBoxes(scanIndex).y
                                robotHand.move_up_amount(1, setKillCycles)
                                Application.DoEvents()
                            Loop

                        Else
                            BADSTAT()
                            ' With nothing to pick up, the hand dips toward the table, closes on
                            ' nothing, says so and rises again.
                            robotHand.move_down_until(picBack1.Top - pegFileNames(1).pb.Height - 200, setKillCycles)

                            'say sorry no pickup here
                            form_hand_close(10)
                            .SoundLocation = appPath & "aobj_say_no_pickup.wav"
                            .Load()
                            .PlaySync()

                            form_hand_open(10)

                            robotHand.move_up_until(scanBoxes(scanIndex).y, setKillCycles)
                        End If

                    End If

                End If

                ' At a word base a carried peg is placed only if the base is empty and the peg's
                ' color matches requiredColor; an empty hand can lift a peg back off a base.
                If scanIndex >= 4 And scanIndex <= 6 Then

                    If CurrentPeg > 0 Then

                        If pegboardParams(scanIndex).hasPeg > 0 Then

                            BADSTAT()

                            ' This is the same collision as on the table: the carried peg stops on
                            ' top of the peg already in this base.
                            Do While pegFileNames(CurrentPeg).pb.Top + _
                                     pegFileNames(CurrentPeg).pb.Height < _
                                     pegFileNames(pegboardParams(scanIndex).hasPeg).pb.Top
                                robotHand.move_down_amount(1, setKillCycles)
                                move_amount(pegFileNames(CurrentPeg), "down", 1)
                            Loop

                            .SoundLocation = appPath & "aobj_peg_collide.wav"
                            .Load()
                            .PlaySync()

                            .SoundLocation = appPath & "aobj_say_peg_in_way.wav"
                            .Load()
                            .PlaySync()


                            Do While picHand.Top > scanBoxes(scanIndex).y
                                robotHand.move_up_amount(1, setKillCycles)
                                move_amount(pegFileNames(CurrentPeg), "up", 1)
                            Loop

                        Else


                            ' The check compares the peg's own color with the base's required
                            ' color, and both were shuffled together with their pictures, so a
                            ' match means the box picture and the word agree.
                            PegInPlace = True

                            If PegInPlace Then
                                'Make sure pegfilename and pegboardparams are in the same color order
                                'Check to see if they are in the same color order
                                'If not
                                'then set activity status to incorrect color and don't let the peg into the pegboard

                                If pegFileNames(CurrentPeg).color <> pegboardParams(scanIndex).requiredColor Then

                                    BADSTAT()

                                    pegFileNames(CurrentPeg).pb.BringToFront()

                                    ' A peg of the wrong color is lowered only until its bottom is
                                    ' 7 pixels below the first base's top, then lifted away while
                                    ' still held.
                                    Do While pegFileNames(CurrentPeg).pb.Top + _
                                             pegFileNames(CurrentPeg).pb.Height < _
                                                 pegboardFileNames(1).pb.Top + 7
                                        robotHand.move_down_amount(1, setKillCycles)
                                        move_amount(pegFileNames(CurrentPeg), "down", 1)

                                    Loop

                                    .SoundLocation = appPath & "aobj_say_colors_dont_match.wav"
                                    .Load()
                                    .PlaySync()


                                    'move pegs back

                                    Do While picHand.Top > scanBoxes(scanIndex).y
                                        robotHand.move_up_amount(1, setKillCycles)
                                        move_amount(pegFileNames(CurrentPeg), "up", 1)

                                    Loop

                                Else

                                    pegFileNames(CurrentPeg).pb.BringToFront()

                                    ' A matching peg sinks until its top is its own height minus 8
                                    ' above the base's top, so it overlaps the base by 8 pixels.
                                    ' For example, a base top of 450 and a peg height of 100 stop
                                    ' the peg at top 358.
                                    Do While pegFileNames(CurrentPeg).pb.Top < _
                                             pegboardFileNames(scanIndex - 3).pb.Top - _
                                             pegFileNames(CurrentPeg).pb.Height + 8
                                        robotHand.move_down_amount(1, setKillCycles)
                                        move_amount(pegFileNames(CurrentPeg), "down", 1)

                                    Loop

                                    .SoundLocation = appPath & "aobj_garbage_collide.wav"
                                    .Load()
                                    .PlaySync()

                                    form_hand_open(10)

                                    .SoundLocation = appPath & "aobj_say_good_matching.wav"
                                    .Load()
                                    .PlaySync()

                                    ' Recording the peg here is what the fullness check after each
                                    ' selection counts.
                                    pegboardParams(scanIndex).hasPeg = CurrentPeg

                                    CurrentPeg = 0
                                    Do While picHand.Top > scanBoxes(scanIndex).y
                                        robotHand.move_up_amount(1, setKillCycles)
                                    Loop
                                End If
                            End If

                        End If

                    Else

                        If pegboardParams(scanIndex).hasPeg > 0 Then
                            ' Lifting a peg off a base clears the base only after the hand reaches
                            ' scan height, unlike the table case.
                            CurrentPeg = pegboardParams(scanIndex).hasPeg

                            robotHand.move_down_until(pegFileNames(CurrentPeg).pb.Top + pegFileNames(CurrentPeg).YoffSet - _
                                             robotHand.getYOffSet(), setKillCycles)

                            form_hand_close(timer_ticks(CurrentPeg))


                            Do While picHand.Top > scanBoxes(scanIndex).y
                                robotHand.move_up_amount(1, setKillCycles)
                                move_amount(pegFileNames(CurrentPeg), "up", 1)
                            Loop

                            pegboardParams(scanIndex).hasPeg = 0


                        Else

                            BADSTAT()

                            ' An empty base gets a dip until the hand's bottom reaches the first
                            ' base's top, then a close and open on nothing.
                            Do While picHand.Top + robotHand.getheight() < pegboardFileNames(1).pb.Top
                                robotHand.move_down_amount(1, setKillCycles)
                            Loop


                            form_hand_close(10)

                            .SoundLocation = appPath & "aobj_say_no_pickup.wav"
                            .Load()
                            .PlaySync()

                            form_hand_open(10)

                            Do While picHand.Top > scanBoxes(scanIndex).y
                                robotHand.move_up_amount(1, setKillCycles)
                            Loop

                        End If
                    End If
                End If

                ' The activity ends once slots 4 to 6 are all non-zero. Since only pegs of the
                ' matching color are ever placed there, a full row means every box is on its word.
                ' activityEndTime is refreshed on each pass, so it holds the time of the last
                ' selection.
                PegboardFull = True

                activityEndTime = Now()
                For i = 4 To 6
                    If pegboardParams(i).hasPeg = 0 Then
                        PegboardFull = False
                    End If
                Next

                If PegboardFull Then
                    Exit Do
                End If

            Loop

            ' Reached only through the fullness exit; Escape returns earlier from inside the scan
            ' loop.
            activityStatus = "Finished the activity"

            write_stats()

            Reward_Screen()


        End With
    End Sub
#End Region

End Class
