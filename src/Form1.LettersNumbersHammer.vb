' Runs three scanning activities on the form: picking five shuffled letters in alphabetical order,
' picking five shuffled numbers from lowest to highest, and hammering six nails into a board. Each
' activity lays out its pictures, centres FrameActivity and resets the shared activity statistics.
' It then loops on wait_for_step: a plain step moves the hand graphic to the next stop, wrapping
' from the last stop back to the first, and an enter press acts on the stop under the hand. Wrong
' or repeated choices go through BADSTAT, which counts them and refreshes LabelInfo. Escape writes
' the statistics and returns early, while finishing writes them with a finished status, plays any
' closing sequence and calls Reward_Screen.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Media
Imports System.Threading
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Letters activity: letter pictures 1 to 5 sit in shuffled slots and are accepted only in the
    ''' order 1, 2, 3, 4, 5. Every slot array is used from index 1 to 5, and element 0 is never
    ''' touched.
    ''' </summary>
    Public Sub Letters_5()

        Dim allPegboards(5) As scanStops
        Dim pegDone(5) As Integer
        Dim graphicFN(5) As String
        Dim pegColorImg(5) As graphic
        Dim theHand As hand
        Dim allPegInfo(5) As pegboardInfo
        Dim i As Integer
        Dim Temp As Integer, donePicking As Boolean
        ' Maps a slot (1 to 5, left to right) to the letter number shown there. It starts as 1, 2,
        ' 3, 4, 5 and is shuffled before any picture is loaded.
        Dim tempPegboardDisplayOrder(5) As Integer
        ' Counts correct picks so far, so the only letter accepted next is doneColor + 1.
        Dim doneColor As Integer
        Dim doPickingOrder As Boolean
        Dim handY As Integer
        Dim currentPic As Integer

        doneColor = 0

        For i = 1 To 5
            tempPegboardDisplayOrder(i) = i
        Next

        Randomize()

        doPickingOrder = True

        If doPickingOrder = True Then

            For i = 1 To 5
                ' Rnd returns a value in [0, 1), so 5 * Rnd() + 1 lies in [1, 6) and VB.Int gives
                ' a slot from 1 to 5; for example, Rnd() = 0.73 gives Int(4.65) = 4.
                Temp = VB.Int((5 * Rnd()) + 1)
                ' Each of the five passes hands slot i and the random slot Temp to switchIntegers,
                ' which rearranges the display order before it is used below.
                switchIntegers(tempPegboardDisplayOrder(i), tempPegboardDisplayOrder(Temp))
            Next

        End If

        clearPicBoxes()

        up_pressed = True
        ' Escape is cleared here so that a leftover escape press does not end the activity at its
        ' first step.
        pressed_esc = False

        FrameActivity.Visible = False
        ' Centres the frame on the form while it is hidden; for example, a form 1000 wide and a
        ' frame 600 wide give Left = 200.
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        Dim wavPlayer As New System.Media.SoundPlayer

        LabelActivity.Text = "Pick the letters in alphabetical order starting with A"

        donePicking = False

        For i = 1 To 5
            allPegboards(i).x = 0
            allPegboards(i).y = 0
            ' hasPeg holds the letter number in this slot, and the pick logic compares it with
            ' doneColor + 1.
            allPegInfo(i).hasPeg = tempPegboardDisplayOrder(i)
            ' Str gives positive numbers a leading space, so Str(3) is " 3"; trimming it gives the
            ' file name "nl_letter_inactive_3.jpg".
            graphicFN(i) = "nl_letter_inactive_" & LTrim(RTrim(Str(tempPegboardDisplayOrder(i)))) & ".jpg"
            ' requiredColor keeps the untrimmed Str text, for example " 3".
            allPegInfo(i).requiredColor = Str(tempPegboardDisplayOrder(i))
            ' Loads slot i's picture into pegColorImg(i); its position is set only after the form
            ' is shown.
            set_file(appPath & graphicFN(i), i, pegColorImg(i), 0, 0)
            pegDone(i) = 0
        Next i

        ' The form is shown and messages are pumped before the pictures are placed and their
        ' positions are read back.
        Me.Show()
        Application.DoEvents()

        For i = 1 To 5
            ' Places the slots 175 pixels apart on row 400, at x = 125, 300, 475, 650 and 825 for
            ' i = 1 to 5.
            set_location(-50 + (i * 175), 400, pegColorImg(i).pb)
        Next

        handY = 150

        Hand_Filename = "hand_pointing"
        Timer_Hand.Interval = 15
        theHand = New hand(3, handY, "open", "hand_pointing", 0, 0)

        For i = 1 To 5
            ' Must run after set_location, because each stop reads pb.Left back: it sits 50 pixels
            ' left of its picture, on the hand's row.
            allPegboards(i).x = pegColorImg(i).pb.Left - 50
            allPegboards(i).y = handY
        Next

        For i = 1 To 5
            showGraphic(pegColorImg(i))
        Next

        activityName = Me.currentActivity
        ' The statistics start with a "did not finish" status, so the escape path records that;
        ' the status changes only after all five letters are picked.
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"

        Application.DoEvents()

        wavPlayer.SoundLocation = appPath & "announce_letters.wav"
        wavPlayer.Load()
        ' PlaySync blocks until the announcement ends, so the hand does not move during it.
        wavPlayer.PlaySync()

        ' Sends the hand to the first stop; from here currentPic tracks the stop under the hand.
        theHand.move_right_until(allPegboards(1).x, setKillCycles)

        currentPic = 1
        wavPlayer.SoundLocation = appPath & "aobj_scan_noise.wav"
        wavPlayer.Load()
        wavPlayer.Play()

        Do
            Application.DoEvents()

            ' After wait_for_step the loop reads pressed_esc and pressed_enter. When neither is
            ' set, the step is treated as a scan to the next slot.
            wait_for_step()

            Application.DoEvents()

            If pressed_esc = True Then
                ' Escape records the end time and writes the statistics with the current status,
                ' and Reward_Screen is skipped.
                activityEndTime = Now
                write_stats()
                Exit Sub
            Else
                If pressed_enter = True Then
                    ' Enter counts a press and falls through to the pick logic below for
                    ' currentPic.
                    activityNumPresses += 1
                    wavPlayer.SoundLocation = appPath & "aobj_enter_pressed.wav"
                    wavPlayer.Load()
                    wavPlayer.Play()
                Else
                    currentPic += 1
                    ' Past slot 5, scanning wraps to slot 1. A looping sound plays while the hand
                    ' sweeps left with an eighth of setKillCycles, stopping 5 pixels short of the
                    ' first stop so that the right-stepping loop below lands on it.
                    If currentPic > 5 Then
                        currentPic = 1
                        wavPlayer.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                        wavPlayer.Load()
                        wavPlayer.PlayLooping()
                        theHand.move_left_until(allPegboards(currentPic).x - 5, setKillCycles / 8)
                        wavPlayer.Stop()
                    End If
                    wavPlayer.SoundLocation = appPath & "aobj_hand_next.wav"
                    wavPlayer.Load()
                    wavPlayer.Play()
                    ' Steps the hand right one pixel at a time until its Left reaches the stop;
                    ' going from stop 1 (75) to stop 2 (250) takes 175 steps.
                    Do While (picHand.Left < allPegboards(currentPic).x)
                        theHand.move_right_amount(1, setKillCycles)
                    Loop

                    wavPlayer.SoundLocation = appPath & "aobj_scan_noise.wav"
                    wavPlayer.Load()
                    wavPlayer.Play()

                    ' Skips the pick logic, so a scan step never selects a slot.
                    Continue Do

                End If
            End If

            ' Choosing an already-picked slot counts as wrong. The hand closes and reopens around
            ' the spoken message, and skipperA bypasses the pick.
            If pegDone(currentPic) = 1 Then
                BADSTAT()
                form_hand_close(10)
                Application.DoEvents()
                wavPlayer.Stop()
                Application.DoEvents()
                wavPlayer.SoundLocation = appPath & "aobj_say_letter_already_picked.wav"
                wavPlayer.Load()
                wavPlayer.PlaySync()
                form_hand_open(10)
                GoTo skipperA
            End If

            picBack1.BringToFront()

            If pegDone(currentPic) = 0 Then
                ' Wrong letter: with doneColor = 2 and this slot holding 4, 4 <> 3, so letter 4 is
                ' spoken followed by the "not next" message. When doneColor is 0, the "not first"
                ' message is used instead, and doneColor stays unchanged.
                If allPegInfo(currentPic).hasPeg <> (doneColor + 1) Then
                    BADSTAT()
                    form_hand_close(10)
                    wavPlayer.Stop()
                    Application.DoEvents()
                    wavPlayer.SoundLocation = appPath & "aobj_say_letter_" & LTrim(RTrim(Str(allPegInfo(currentPic).hasPeg))) & ".wav"
                    wavPlayer.Load()
                    wavPlayer.PlaySync()
                    If doneColor = 0 Then
                        wavPlayer.SoundLocation = appPath & "aobj_say_not_first_letter.wav"
                    Else
                        wavPlayer.SoundLocation = appPath & "aobj_say_not_next_letter.wav"
                    End If
                    wavPlayer.Load()
                    wavPlayer.PlaySync()
                    form_hand_open(10)
                    GoTo skipperA
                End If

                ' Lowers the hand one pixel at a time until its bottom edge reaches the top of the
                ' picture.
                Do While picHand.Top < pegColorImg(currentPic).pb.Top - picHand.Height

                    theHand.move_down_amount(1, setKillCycles)
                Loop

                form_hand_close(10)

                ' The active picture is chosen by the letter number in hasPeg. Under Option Strict
                ' Off, the Integer converts to text without a leading space, so trimming leaves it
                ' as it is.
                pegColorImg(currentPic).pb.Image = System.Drawing.Image.FromFile(appPath & "nl_letter_active_" & LTrim(RTrim(allPegInfo(currentPic).hasPeg)) & ".jpg")
                Application.DoEvents()

                wavPlayer.SoundLocation = appPath & "aobj_ding.wav"
                wavPlayer.Load()
                wavPlayer.PlaySync()

                wavPlayer.SoundLocation = appPath & "aobj_say_very_good.wav"
                wavPlayer.Load()
                wavPlayer.PlaySync()

                form_hand_open(10)

                ' Raises the hand back to handY, so scanning continues on the same row.
                Do While picHand.Top > allPegboards(currentPic).y

                    theHand.move_up_amount(1, setKillCycles)

                Loop

                wavPlayer.Stop()

                ' Runs only on a correct pick. doneColor and pegDone advance together, so no slot
                ' can be counted twice.
                doneColor += 1
                pegDone(currentPic) = 1

            End If

skipperA:
            ' skipperA is reached after every pick attempt, correct or not, so the end time always
            ' reflects the latest pick.
            activityEndTime = Now
            donePicking = False

            ' The activity ends after the fifth correct pick.
            If doneColor = 5 Then donePicking = True

            If donePicking = True Then
                Exit Do
            End If

        Loop

        ' The status is set before write_stats, so a completed run is recorded differently from an
        ' escape.
        activityStatus = "Finished the activity"
        write_stats()

        ' Indexes by i rather than by the display order, so slot i now shows letter i and the
        ' slots read in order from left to right.
        For i = 1 To 5
            pegColorImg(i).pb.Image = System.Drawing.Image.FromFile(appPath & "nl_letter_inactive_" & LTrim(RTrim(Str(i))) & ".jpg")
            Application.DoEvents()
            wavPlayer.SoundLocation = appPath & "aobj_scan_noise_plus.wav"
            wavPlayer.Load()
            wavPlayer.PlaySync()
        Next i

        ' Lights each slot in turn, says "this is" followed by letter i, then dims it again.
        For i = 1 To 5
            pegColorImg(i).pb.Image = System.Drawing.Image.FromFile(appPath & "nl_letter_active_" & LTrim(RTrim(Str(i))) & ".jpg")
            Application.DoEvents()
            wavPlayer.Stop()
            wavPlayer.SoundLocation = appPath & "aobj_say_this_is.wav"
            wavPlayer.Load()
            wavPlayer.PlaySync()
            wavPlayer.SoundLocation = appPath & "aobj_say_letter_" & LTrim(RTrim(Str(i))) & ".wav"
            wavPlayer.Load()
            wavPlayer.PlaySync()
            pegColorImg(i).pb.Image = System.Drawing.Image.FromFile(appPath & "nl_letter_inactive_" & LTrim(RTrim(Str(i))) & ".jpg")
            Application.DoEvents()

        Next i

        ' Reached only on completion; an escape returns before this point.
        Reward_Screen()

    End Sub

    ''' <summary>
    ''' Follows the same flow as Letters_5, using number pictures and sounds in ascending order. It
    ''' also stops the player right after swapping in the active picture.
    ''' </summary>
    Public Sub Numbers_5()

        Dim allPegboards(5) As scanStops
        Dim pegDone(5) As Integer
        Dim graphicFN(5) As String
        Dim pegColorImg(5) As graphic
        Dim theHand As hand
        Dim allPegInfo(5) As pegboardInfo
        Dim i As Integer
        Dim Temp As Integer, donePicking As Boolean
        Dim tempPegboardDisplayOrder(5) As Integer
        Dim doneColor As Integer
        Dim doPickingOrder As Boolean
        Dim handY As Integer
        Dim currentPic As Integer

        doneColor = 0

        For i = 1 To 5
            tempPegboardDisplayOrder(i) = i
        Next

        Randomize()

        doPickingOrder = True

        If doPickingOrder = True Then

            For i = 1 To 5
                ' Uses the same shuffle: Temp is a slot from 1 to 5, handed with slot i to
                ' switchIntegers.
                Temp = VB.Int((5 * Rnd()) + 1)
                switchIntegers(tempPegboardDisplayOrder(i), tempPegboardDisplayOrder(Temp))
            Next

        End If

        clearPicBoxes()

        up_pressed = True
        ' Clears any earlier escape, so the new activity does not end at its first step.
        pressed_esc = False

        FrameActivity.Visible = False
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        Dim wavPlayer As New System.Media.SoundPlayer

        LabelActivity.Text = "Pick the numbers from lowest to highest starting with 1"

        donePicking = False

        For i = 1 To 5
            allPegboards(i).x = 0
            allPegboards(i).y = 0
            allPegInfo(i).hasPeg = tempPegboardDisplayOrder(i)
            ' For example, the value 2 gives "nl_number_inactive_2.jpg" once the leading space
            ' from Str is trimmed.
            graphicFN(i) = "nl_number_inactive_" & LTrim(RTrim(Str(tempPegboardDisplayOrder(i)))) & ".jpg"
            allPegInfo(i).requiredColor = Str(tempPegboardDisplayOrder(i))
            set_file(appPath & graphicFN(i), i, pegColorImg(i), 0, 0)
            pegDone(i) = 0
        Next i

        Me.Show()
        Application.DoEvents()

        For i = 1 To 5
            ' Same layout as the letters: x = 125, 300, 475, 650 and 825 on row 400.
            set_location(-50 + (i * 175), 400, pegColorImg(i).pb)
        Next

        handY = 150

        Hand_Filename = "hand_pointing"
        Timer_Hand.Interval = 15
        theHand = New hand(3, handY, "open", "hand_pointing", 0, 0)

        For i = 1 To 5
            ' Each stop sits 50 pixels left of its picture, which is read back after set_location.
            allPegboards(i).x = pegColorImg(i).pb.Left - 50
            allPegboards(i).y = handY
        Next

        For i = 1 To 5
            showGraphic(pegColorImg(i))
        Next

        activityName = Me.currentActivity
        ' Resets the shared counters that BADSTAT and write_stats use for this run.
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"

        Application.DoEvents()

        wavPlayer.SoundLocation = appPath & "announce_numbers.wav"
        wavPlayer.Load()
        wavPlayer.PlaySync()

        theHand.move_right_until(allPegboards(1).x, setKillCycles)

        currentPic = 1
        wavPlayer.SoundLocation = appPath & "aobj_scan_noise.wav"
        wavPlayer.Load()
        wavPlayer.Play()

        Do
            Application.DoEvents()

            wait_for_step()

            Application.DoEvents()

            If pressed_esc = True Then
                activityEndTime = Now
                write_stats()
                Exit Sub
            Else
                If pressed_enter = True Then
                    activityNumPresses += 1
                    wavPlayer.SoundLocation = appPath & "aobj_enter_pressed.wav"
                    wavPlayer.Load()
                    wavPlayer.Play()
                Else
                    currentPic += 1
                    ' Wraps from slot 5 back to slot 1 with the fast sweep to 5 pixels short of
                    ' the first stop.
                    If currentPic > 5 Then
                        currentPic = 1
                        wavPlayer.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                        wavPlayer.Load()
                        wavPlayer.PlayLooping()
                        theHand.move_left_until(allPegboards(currentPic).x - 5, setKillCycles / 8)
                        wavPlayer.Stop()
                    End If
                    wavPlayer.SoundLocation = appPath & "aobj_hand_next.wav"
                    wavPlayer.Load()
                    wavPlayer.Play()
                    ' Pixel-by-pixel approach to the next stop, 175 pixels between neighbours.
                    Do While (picHand.Left < allPegboards(currentPic).x)
                        theHand.move_right_amount(1, setKillCycles)
                    Loop

                    wavPlayer.SoundLocation = appPath & "aobj_scan_noise.wav"
                    wavPlayer.Load()
                    wavPlayer.Play()

                    Continue Do

                End If
            End If

            ' A repeated pick counts as wrong and leaves pegDone and doneColor unchanged.
            If pegDone(currentPic) = 1 Then
                BADSTAT()
                form_hand_close(10)
                Application.DoEvents()
                wavPlayer.Stop()
                Application.DoEvents()
                wavPlayer.SoundLocation = appPath & "aobj_say_number_already_picked.wav"
                wavPlayer.Load()
                wavPlayer.PlaySync()
                form_hand_open(10)
                GoTo skipperA
            End If

            picBack1.BringToFront()

            If pegDone(currentPic) = 0 Then
                ' For example, picking 3 first gives 3 <> 1, so "3" is spoken followed by the "not
                ' first number" message.
                If allPegInfo(currentPic).hasPeg <> (doneColor + 1) Then
                    BADSTAT()
                    form_hand_close(10)
                    wavPlayer.Stop()
                    Application.DoEvents()
                    wavPlayer.SoundLocation = appPath & "aobj_say_number_" & LTrim(RTrim(Str(allPegInfo(currentPic).hasPeg))) & ".wav"
                    wavPlayer.Load()
                    wavPlayer.PlaySync()
                    If doneColor = 0 Then
                        wavPlayer.SoundLocation = appPath & "aobj_say_not_first_number.wav"
                    Else
                        wavPlayer.SoundLocation = appPath & "aobj_say_not_next_number.wav"
                    End If
                    wavPlayer.Load()
                    wavPlayer.PlaySync()
                    form_hand_open(10)
                    GoTo skipperA
                End If

                ' Lowers the hand until it rests on the top edge of the chosen picture.
                Do While picHand.Top < pegColorImg(currentPic).pb.Top - picHand.Height

                    theHand.move_down_amount(1, setKillCycles)
                Loop

                form_hand_close(10)

                pegColorImg(currentPic).pb.Image = System.Drawing.Image.FromFile(appPath & "nl_number_active_" & LTrim(RTrim(allPegInfo(currentPic).hasPeg)) & ".jpg")
                Application.DoEvents()
                ' Stops any sound still playing before the ding and praise play synchronously.
                wavPlayer.Stop()
                Application.DoEvents()

                wavPlayer.SoundLocation = appPath & "aobj_ding.wav"
                wavPlayer.Load()
                wavPlayer.PlaySync()

                wavPlayer.SoundLocation = appPath & "aobj_say_very_good.wav"
                wavPlayer.Load()
                wavPlayer.PlaySync()

                form_hand_open(10)

                ' Returns the hand to the scan row.
                Do While picHand.Top > allPegboards(currentPic).y

                    theHand.move_up_amount(1, setKillCycles)

                Loop

                wavPlayer.Stop()

                ' Advances the expected number and marks the slot as done.
                doneColor += 1
                pegDone(currentPic) = 1

            End If

skipperA:
            activityEndTime = Now
            donePicking = False

            ' Five correct picks end the loop.
            If doneColor = 5 Then donePicking = True

            If donePicking = True Then
                Exit Do
            End If

        Loop

        activityStatus = "Finished the activity"
        write_stats()

        ' Resets the pictures in sorted order, so slot i shows number i.
        For i = 1 To 5
            pegColorImg(i).pb.Image = System.Drawing.Image.FromFile(appPath & "nl_number_inactive_" & LTrim(RTrim(Str(i))) & ".jpg")
            Application.DoEvents()
            wavPlayer.SoundLocation = appPath & "aobj_scan_noise_plus.wav"
            wavPlayer.Load()
            wavPlayer.PlaySync()
        Next i

        ' Announces each number from 1 to 5 while its slot is lit.
        For i = 1 To 5
            pegColorImg(i).pb.Image = System.Drawing.Image.FromFile(appPath & "nl_number_active_" & LTrim(RTrim(Str(i))) & ".jpg")
            Application.DoEvents()
            wavPlayer.Stop()
            wavPlayer.SoundLocation = appPath & "aobj_say_this_is.wav"
            wavPlayer.Load()
            wavPlayer.PlaySync()
            wavPlayer.SoundLocation = appPath & "aobj_say_number_" & LTrim(RTrim(Str(i))) & ".wav"
            wavPlayer.Load()
            wavPlayer.PlaySync()
            pegColorImg(i).pb.Image = System.Drawing.Image.FromFile(appPath & "nl_number_inactive_" & LTrim(RTrim(Str(i))) & ".jpg")
            Application.DoEvents()

        Next i

        ' The reward follows only a finished run.
        Reward_Screen()

    End Sub

    ''' <summary>
    ''' Counts a wrong choice in activityNumWrong, which each activity resets at its start. It shows
    ''' the running total after settingInfo; Str adds a leading space, so 3 appears as " 3".
    ''' </summary>
    Public Sub BADSTAT()

        activityNumWrong = activityNumWrong + 1

        LabelInfo.Text = settingInfo & "          Erroneous presses = " & Str(activityNumWrong)

    End Sub

    ''' <summary>
    ''' Hammer activity: six nails stand on a board, each goes in after two hits, and the loop ends
    ''' when all six have been hit twice.
    ''' </summary>
    Public Sub hammer_6()

        Dim allPegboards(6) As scanStops
        ' Tracks each nail's hits: 0 means standing, 1 means half in and 2 means fully in. A
        ' further pick on a fully driven nail is counted as an error.
        Dim numTimesHit(6) As Integer
        Dim i As Integer
        Dim theHand As hand
        Dim allPegInfo(6) As pegboardInfo
        Dim startY, curY As Integer
        Dim nailImg(6) As graphic
        Dim donePicking As Boolean
        Dim currentNail As Integer

        clearPicBoxes()

        up_pressed = True
        pressed_esc = False

        FrameActivity.Visible = False
        FrameActivity.Left = (Me.Width - FrameActivity.Width) / 2
        FrameActivity.Top = (Me.Height - FrameActivity.Height) / 2
        FrameActivity.Visible = True

        Dim wavPlayer As New System.Media.SoundPlayer

        LabelActivity.Text = "Hammer the nails into the wood"

        donePicking = False

        For i = 1 To 6
            allPegboards(i).x = 0
            allPegboards(i).y = 0
            allPegInfo(i).hasPeg = 0
            set_file(appPath & "hammer_nail.jpg", i, nailImg(i), 0, 0)
            numTimesHit(i) = 0
        Next

        Me.Show()
        Application.DoEvents()

        ' The board is placed first, because the nail positions are worked out from its Left and
        ' Top.
        picBack1.Left = 130
        picBack1.Top = 480
        picBack1.Image = System.Drawing.Image.FromFile(appPath & "hammer_wood.jpg")
        picBack1.Visible = True

        ' The nail row top is the board top minus the nail height, so the nail bottoms rest on the
        ' board; a nail 100 tall would start at top 380.
        curY = picBack1.Top - nailImg(1).pb.Height
        Randomize()

        ' The first nail sits 80 pixels inside the board's left edge, and each later nail 70
        ' pixels past the right edge of the one before, so these lines must run in order.
        set_location(picBack1.Left + 80, curY, nailImg(1).pb)
        set_location(nailImg(1).pb.Left + nailImg(1).pb.Width + 70, curY, nailImg(2).pb)
        set_location(nailImg(2).pb.Left + nailImg(2).pb.Width + 70, curY, nailImg(3).pb)
        set_location(nailImg(3).pb.Left + nailImg(3).pb.Width + 70, curY, nailImg(4).pb)
        set_location(nailImg(4).pb.Left + nailImg(4).pb.Width + 70, curY, nailImg(5).pb)
        set_location(nailImg(5).pb.Left + nailImg(5).pb.Width + 70, curY, nailImg(6).pb)


        ' The hammer's scan row is 225 pixels above the nail tops.
        startY = nailImg(1).pb.Top - 225

        Hand_Filename = "hammer"
        Timer_Hand.Interval = 15
        theHand = New hand(3, startY, "open", "hammer", 0, 0)


        For i = 1 To 6
            ' Each stop sits 30 pixels left of its nail.
            allPegboards(i).x = nailImg(i).pb.Left - 30
            allPegboards(i).y = startY

        Next

        For i = 1 To 6
            showGraphic(nailImg(i))
        Next

        activityName = Me.currentActivity
        activityStartTime = Now
        activityNumPresses = 0
        activityNumWrong = 0
        activityStatus = "Did not finish the activity"

        Application.DoEvents()

        wavPlayer.SoundLocation = appPath & "announce_hammer.wav"
        wavPlayer.Load()
        wavPlayer.PlaySync()

        theHand.move_right_until(allPegboards(1).x, setKillCycles)

        currentNail = 1
        wavPlayer.SoundLocation = appPath & "aobj_scan_noise.wav"
        wavPlayer.Load()
        wavPlayer.Play()

        Do

            Application.DoEvents()

            wait_for_step()
            Application.DoEvents()

            ' Escape records the statistics and returns without the reward.
            If pressed_esc = True Then
                activityEndTime = Now
                write_stats()
                Exit Sub
            Else
                If pressed_enter = True Then
                    activityNumPresses += 1
                    wavPlayer.SoundLocation = appPath & "aobj_enter_pressed.wav"
                    wavPlayer.Load()
                    wavPlayer.Play()
                Else
                    currentNail += 1


                    ' Past nail 6, scanning wraps to nail 1 with the fast leftward sweep.
                    If currentNail > 6 Then
                        currentNail = 1

                        wavPlayer.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
                        wavPlayer.Load()
                        wavPlayer.PlayLooping()
                        theHand.move_left_until(allPegboards(currentNail).x - 5, setKillCycles / 8)
                        wavPlayer.Stop()

                    End If

                    wavPlayer.SoundLocation = appPath & "aobj_hand_next.wav"
                    wavPlayer.Load()
                    wavPlayer.Play()

                    ' Steps right until the hammer reaches the current nail's stop.
                    Do While picHand.Left < allPegboards(currentNail).x
                        theHand.move_right_amount(1, setKillCycles)
                    Loop

                    wavPlayer.SoundLocation = appPath & "aobj_scan_noise.wav"
                    wavPlayer.Load()
                    wavPlayer.Play()

                    Continue Do

                End If
            End If

            ' A fully driven nail counts as wrong. skipperA skips the increment, so its count
            ' stays at 2.
            If numTimesHit(currentNail) = 2 Then

                BADSTAT()
                form_hand_close(4)

                Application.DoEvents()
                wavPlayer.SoundLocation = appPath & "aobj_say_nail_in_wood.wav"
                wavPlayer.Load()
                wavPlayer.PlaySync()
                form_hand_open(4)

                GoTo skipperA
            End If

            picBack1.BringToFront()

            ' First hit: the hammer closes where it is, without lowering. The nail then moves down
            ' 65 pixels, one pixel per kill_time delay; in the 100-tall example, its top goes from
            ' 380 to 445.
            If numTimesHit(currentNail) = 0 Then

                form_hand_close(10)

                wavPlayer.SoundLocation = appPath & "hammer_hit.wav"
                wavPlayer.Load()
                wavPlayer.Play()

                For i = 1 To 65
                    nailImg(currentNail).pb.Top += 1
                    kill_time(setKillCycles * 3)
                Next i

                form_hand_open(10)

            End If

            ' Second hit: the hammer lowers onto the nail top, then drives the nail until its top
            ' is 15 pixels above the board top, 465 in the example. The loop is condition-based,
            ' so it stops there wherever the first hit left the nail.
            If numTimesHit(currentNail) = 1 Then

                Do While picHand.Top < nailImg(currentNail).pb.Top - picHand.Height

                    theHand.move_down_amount(1, setKillCycles)
                Loop

                form_hand_close(10)

                wavPlayer.SoundLocation = appPath & "hammer_hit.wav"
                wavPlayer.Load()
                wavPlayer.Play()

                Do While nailImg(currentNail).pb.Top < picBack1.Top - 15

                    nailImg(currentNail).pb.Top += 1
                    kill_time(setKillCycles * 3)

                Loop

                form_hand_open(10)

                ' Raises the hammer back to the scan row.
                Do While picHand.Top > allPegboards(currentNail).y

                    theHand.move_up_amount(1, setKillCycles)

                Loop

            End If

            ' Reached only for the first and second hits, and moves the nail to its next state.
            numTimesHit(currentNail) += 1

            ' Marks this nail as hit at least once.
            allPegInfo(currentNail).hasPeg = 1

skipperA:
            ' Completion is assumed first, then cleared if any nail has fewer than two hits.
            donePicking = True
            activityEndTime = Now

            For i = 1 To 6
                If numTimesHit(i) <> 2 Then
                    donePicking = False
                End If
            Next i

            If donePicking = True Then
                Exit Do
            End If

        Loop

        ' The finished status is written before the reward screen.
        activityStatus = "Finished the activity"
        write_stats()

        Reward_Screen()

    End Sub


End Class
