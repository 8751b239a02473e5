Option Strict Off
Option Explicit On

Imports System.Math
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'
	'   Pick up Trash
	'
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Sub trash_4()
		
		Dim myhand As hand
		
		Dim k2 As Integer
		Dim i As Integer
		Dim scanNumber As Integer
		
		' Stops 1 to 4 sit over the four items and stop 5 over the can. Index 0 is unused.
		Dim stopCoord(5) As scanStops
		
		
		Dim shelfLoc As Integer 'y co-ordinate of shelf/conveyor
		Dim peg() As pegInfo 'objects being moved around
		Dim requiredSpace() As pegboardInfo 'spaces the peg should go into
		Dim canVisitSpace(6) As Integer 'can show timebar of spaces on board
		Dim movePeg() As graphic
		Dim pegInstance(6) As String 'filename
		Dim obstacle() As graphic 'barrier that will move when peg picked up
		Dim obstacleInstance(6) As String
		Dim handClosedPicture(6) As Integer
		clearPicBoxes()
		up_pressed = True
		pressed_esc = False
		FrameActivity.Visible = False
		' Centers the frame. A 1024-wide form with a 600-wide frame gives Left = 212.
		FrameActivity.Left = CInt((Me.Width - FrameActivity.Width) / 2)
		FrameActivity.Top = CInt((Me.Height - FrameActivity.Height) / 2)
		FrameActivity.Visible = True
		Dim peg_held As Integer
		Dim wrong As Boolean
		Dim full As Boolean
		Dim finished As Boolean
		Dim pointA As Integer
		Dim speed As Integer
		Dim j As Integer
		Dim stat As Boolean
		Dim player As New System.Media.SoundPlayer()
		LabelActivity.Text = "Pick up the trash and throw it into the garbage can"
		stat = False
		wrong = False
		full = False
		finished = False
		speed = 550
		For j = 1 To 5
			stopCoord(j).x = 0
			stopCoord(j).y = 0
			handClosedPicture(j) = 10
		Next
		Me.Show()
		System.Windows.Forms.Application.DoEvents()
		ReDim movePeg(5)
		ReDim obstacle(6)
		ReDim peg(6)
		ReDim requiredSpace(6)
		'''''''code following is specific for each activity
		pegInstance(1) = "garbage_soda_can.jpg"
		movePeg(1).color = "trash"
		' hasPeg is the movePeg index of the item lying at that spot, or 0 when the spot is empty.
		' Spot k starts with item k.
		requiredSpace(1).hasPeg = 1
		pegInstance(2) = "garbage_paper.jpg"
		movePeg(2).color = "trash"
		requiredSpace(2).hasPeg = 2
		pegInstance(3) = "garbage_apple.jpg"
		movePeg(3).color = "trash"
		requiredSpace(3).hasPeg = 3
		pegInstance(4) = "garbage_cup.jpg"
		movePeg(4).color = "trash"
		requiredSpace(4).hasPeg = 4
		obstacleInstance(1) = "garbage_can_1.jpg"
		requiredSpace(5).requiredColor = "trash"
		'''''''randomizing
		Randomize()
		Dim swapIndex As Integer
		
		stat = True
		If stat = True Then
			' swapIndex is Int(3 * Rnd()) + 1, so it is always 1, 2 or 3. Only the first three
			' items trade places, and item 4 keeps its spot. The file and the color swap together,
			' so each picture keeps its own color.
			For j = 1 To 3
				swapIndex = Int((3 * Rnd()) + 1)
				switchStrings(pegInstance(j), pegInstance(swapIndex))
				switchStrings(movePeg(j).color, movePeg(swapIndex).color)
			Next j
		End If
		set_file((appPath) & pegInstance(1), 1, movePeg(1), 0, 0)
		set_file((appPath) & pegInstance(2), 2, movePeg(2), 0, 0)
		set_file((appPath) & pegInstance(3), 3, movePeg(3), 0, 0)
		set_file((appPath) & pegInstance(4), 4, movePeg(4), 0, 0)
		set_file((appPath) & obstacleInstance(1), 5, obstacle(1), 112, 60)
		'''''''''setting location
		set_location(750, 650 - obstacle(1).pb.Height, obstacle(1).pb)
		picBack1.Left = 30
		picBack1.Top = 600
		picBack1.Image = System.Drawing.Image.FromFile((appPath) & "garbage_pavement.jpg")
		picBack1.Visible = True
		set_location(80, picBack1.Top - movePeg(1).pb.Height, movePeg(1).pb)
		set_location(240, picBack1.Top - movePeg(2).pb.Height, movePeg(2).pb)
		set_location(400, picBack1.Top - movePeg(3).pb.Height, movePeg(3).pb)
		set_location(560, picBack1.Top - movePeg(4).pb.Height, movePeg(4).pb)
		''''''initialize hand image
		Dim pointB As Integer
		pointB = 100
		Hand_Filename = "hand_medium"
		Timer_Hand.Interval = 25
		myhand = New hand(3, pointB, "open", "hand_medium", 65, 165)
		'''''''''set stopCoord
		For j = 1 To 4
			' Item left edge plus its offset minus the hand's offset lines the hand's grip point
			' up over the item.
			stopCoord(j).x = movePeg(j).pb.Left + movePeg(j).XoffSet - myhand.getXOffSet
			stopCoord(j).y = pointB
		Next
		For j = 5 To 5
			' j - 4 maps stop 5 to obstacle(1), the can. The extra 50 shifts the stop left of the
			' can's grip point.
			stopCoord(j).x = obstacle(j - 4).pb.Left + obstacle(j - 4).XoffSet - myhand.getXOffSet - 50
			stopCoord(j).y = pointB
		Next
		For j = 1 To 4
			showGraphic(movePeg(j))
		Next
		For j = 1 To 1
			showGraphic(obstacle(j))
		Next
		activityName = currentActivity
		activityStartTime = Now
		activityNumPresses = 0
		activityNumWrong = 0
		activityStatus = "Did not finish the activity"
		System.Windows.Forms.Application.DoEvents()
		player.SoundLocation = appPath & "announce_throw_out_trash.wav"
		player.Load()
		' PlaySync blocks, so scanning starts only after the announcement ends.
		player.PlaySync()
		myhand.move_right_until((stopCoord(1).x), setKillCycles)
		'''''''sound for scanning
		scanNumber = 1
		player.SoundLocation = appPath & "aobj_scan_noise.wav"
		player.Load()
		player.Play()
SCAN:
		System.Windows.Forms.Application.DoEvents()
		wait_for_step()
		System.Windows.Forms.Application.DoEvents()
		' Esc leaves without reaching DONE, so write_stats records the earlier status "Did not
		' finish the activity".
		If pressed_esc Then
			activityEndTime = Now
			write_stats()
			Exit Sub
		End If
		If pressed_enter Then
			activityNumPresses = activityNumPresses + 1
			player.SoundLocation = appPath & "aobj_enter_pressed.wav"
			player.Load()
			player.Play()
			GoTo SAY
		End If
		scanNumber = scanNumber + 1
		If scanNumber > 5 Then
			scanNumber = 1
			player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
			player.Load()
			player.PlayLooping()
			' peg_held is an Integer used as a test, which Option Strict Off allows. Any nonzero
			' index counts as holding.
			If peg_held Then
				' Holding an item, hand and item step left together one pixel at a time at a
				' sixteenth of the usual delay. An empty hand moves at an eighth. Both stop 4 px
				' short of stop 1, and the rightward loop below then closes those 4 px.
				While (picHand.Left > (stopCoord(scanNumber).x - 4))
					myhand.move_left_amount(1, setKillCycles / 16)
					move_amount(movePeg(peg_held), "left", 1)
				End While
			Else
				myhand.move_left_until((stopCoord(scanNumber).x - 4), setKillCycles / 8)
			End If
			player.Stop()
		End If
		player.SoundLocation = appPath & "aobj_hand_next.wav"
		player.Load()
		player.Play()
		While (picHand.Left < stopCoord(scanNumber).x)
			If peg_held > 0 Then
				myhand.move_right_amount(1, setKillCycles)
				move_amount(movePeg(peg_held), "right", 1)
			Else
				myhand.move_right_amount(1, setKillCycles)
			End If
		End While
		player.SoundLocation = appPath & "aobj_scan_noise.wav"
		player.Load()
		player.Play()
		GoTo SCAN
SAY: 
		If scanNumber >= 1 And scanNumber <= 4 Then
			If requiredSpace(scanNumber).hasPeg > 0 Then ' puts peg on board
				If peg_held = 0 Then ' if no peg is held then pickup peg
					peg_held = requiredSpace(scanNumber).hasPeg
					'''''increase its box to the standard height for pickup the peg;
					myhand.move_down_until((movePeg(peg_held).pb.Top + movePeg(peg_held).YoffSet - myhand.getYOffSet), setKillCycles)
					''''''grab the peg
					form_hand_close(handClosedPicture(peg_held))
					''''sound for grabbing peg
					player.SoundLocation = appPath & "aobj_grab_peg.wav"
					player.Load()
					player.Play()
					''''after having grabbed the peg, raise until top fo the movePege is high enough
					While picHand.Top > (stopCoord(scanNumber).y)
						myhand.move_up_amount(1, setKillCycles)
						move_amount(movePeg(peg_held), "up", 1)
						requiredSpace(scanNumber).hasPeg = 0
					End While
				Else  ''''' if a peg is held
					''''''mentioned the mistake to the user
					BADSTAT()
					' k4 counts the pixels lowered, so the item can be raised by exactly that
					' amount, back to scanning height.
					Dim k4 As Integer = 0
					''''bringing the held peg down until bottom of the held peg is lower than the top of the place peg
					While (movePeg(peg_held).pb.Top + movePeg(peg_held).pb.Height) < movePeg(requiredSpace(scanNumber).hasPeg).pb.Top
						myhand.move_down_amount(1, setKillCycles)
						move_amount(movePeg(peg_held), "down", 1)
						k4 = k4 + 1
					End While
					player.SoundLocation = appPath & "aobj_garbage_collide.wav"
					player.Load()
					player.PlaySync()
					player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
					player.Load()
					player.PlaySync()
					For j = 1 To k4
						myhand.move_up_amount(1, setKillCycles)
						move_amount(movePeg(peg_held), "up", 1)
					Next
				End If
			Else ' if no peg in the box search the peg and puts it in the board
				''''if no peg is held
				If peg_held = 0 Then
					''''mentioned the mistake to the user
					BADSTAT()
					' Empty grab at an empty spot. The hand dips to 200 px above where an item's
					' top would be. With the pavement at 600 and an item 100 tall, it goes to 300.
					myhand.move_down_until((picBack1.Top - movePeg(1).pb.Height - 200), setKillCycles)
					form_hand_close(10)
					player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
					player.Load()
					player.PlaySync()
					form_hand_open(10)
					myhand.move_up_until((stopCoord(scanNumber).y), setKillCycles)
					' JUMP skips the drop code. With scanNumber at 1 to 4, the can branch is skipped too,
					' so control reaches the completion check.
					GoTo JUMP
				End If
				' Lower until the item's bottom rests on the pavement top, then record it as lying
				' in this spot.
				While ((movePeg(peg_held).pb.Top + movePeg(peg_held).pb.Height) < picBack1.Top)
					myhand.move_down_amount(1, setKillCycles)
					move_amount(movePeg(peg_held), "down", 1)
				End While
				requiredSpace(scanNumber).hasPeg = peg_held
				peg_held = 0
				player.SoundLocation = appPath & "aobj_garbage_collide.wav"
				player.Load()
				player.PlaySync()
				' peg_held is already 0 here, so the picture index is read back through the spot
				' that now holds the item.
				form_hand_open(handClosedPicture(requiredSpace(scanNumber).hasPeg))
				''''after having dropped the peg, raise until top of the place peg is high enough
				While (picHand.Top > (stopCoord(scanNumber).y))
					myhand.move_up_amount(1, setKillCycles)
				End While
			End If
		End If
JUMP: 
		If scanNumber >= 5 And scanNumber <= 5 Then
			If peg_held > 0 Then ' puts peg on board
				''''bringing the held peg down until bottom of the held peg is lower than the top of the place peg
				While (movePeg(peg_held).pb.Top < (obstacle(scanNumber - 4).pb.Top - movePeg(peg_held).pb.Height))
					myhand.move_down_amount(1, setKillCycles)
					move_amount(movePeg(peg_held), "down", 1)
				End While
				''''''release the peg
				form_hand_open(handClosedPicture(peg_held))
				' The item goes to the front first and the can after it, so the can is drawn over
				' the item and it seems to drop inside.
				movePeg(peg_held).pb.BringToFront()
				obstacle(scanNumber - 4).pb.BringToFront()
				''''bringing the held peg down until bottom of the held peg is above barrier
				While movePeg(peg_held).pb.Top < obstacle(scanNumber - 4).pb.Top
					move_amount(movePeg(peg_held), "down", 1)
					kill_time(setKillCycles)
				End While
				movePeg(peg_held).pb.Visible = False
				player.SoundLocation = appPath & "aobj_garbage_drop.wav"
				player.Load()
				player.PlaySync()
				player.SoundLocation = appPath & "aobj_say_very_good.wav"
				player.Load()
				player.PlaySync()
				' Slot 5 records the last item thrown. It is not part of the completion check.
				requiredSpace(scanNumber).hasPeg = peg_held
				peg_held = 0
				While picHand.Top > (stopCoord(scanNumber).y)
					myhand.move_up_amount(1, setKillCycles)
				End While
			Else  ''''' if no peg is held
				BADSTAT()
				While (picHand.Top + myhand.getheight) < obstacle(1).pb.Top
					myhand.move_down_amount(1, setKillCycles)
				End While
				form_hand_close(10)
				player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
				player.Load()
				player.PlaySync()
				form_hand_open(10)
				While picHand.Top > (stopCoord(scanNumber).y)
					myhand.move_up_amount(1, setKillCycles)
				End While
			End If
		End If
		finished = True
		activityEndTime = Now
		' Finished only when all four ground spots are empty and nothing is held.
		For j = 1 To 4
			If requiredSpace(j).hasPeg <> 0 Or peg_held <> 0 Then finished = False
		Next j
		If finished = True Then GoTo DONE
		GoTo SCAN
DONE: 
		activityStatus = "Finished the activity"
		write_stats()
		Reward_Screen()
	End Sub
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'
	'    Sort Hardware
	'
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Sub Hardware_Sorting()
		
		Dim myhand As hand
		
		Dim conveyorItem As Integer
		Dim k1 As Integer
		Dim k2 As Integer
		Dim i As Integer
		Dim j As Integer
		Dim scanNumber As Integer
		
		' Stop 1 is the conveyor pickup at x 170. Stops 2 and 3 are over the two jars.
		Dim stopCoord(3) As scanStops
		Dim k3 As Integer
		Dim shelfLoc As Integer 'y co-ordinate of shelf/conveyor
		Dim peg() As pegInfo 'objects being moved around
		Dim requiredSpace() As pegboardInfo 'spaces the peg should go into
		Dim canVisitSpace(6) As Integer 'can show timebar of spaces on board
		Dim movePeg() As graphic
		Dim movePegBoard() As graphic
		Dim pegInstance(6) As String 'filename
		Dim obstacleInstance(6) As String
		' Only index 1 is used. Every item is grabbed and released with closed-hand picture 10.
		Dim handClosedPicture(1) As Integer
		clearPicBoxes()
		up_pressed = True
		pressed_esc = False
		FrameActivity.Visible = False
		FrameActivity.Left = CInt((Me.Width - FrameActivity.Width) / 2)
		FrameActivity.Top = CInt((Me.Height - FrameActivity.Height) / 2)
		FrameActivity.Visible = True
		Dim peg_held As Integer
		Dim wrong As Boolean
		Dim full As Boolean
		Dim finished As Boolean
		Dim pointA As Integer
		Dim speed As Integer
		Dim stat As Boolean
		Dim player As New System.Media.SoundPlayer()
		LabelActivity.Text = "Put the nuts and bolts into the proper containers"
		stat = False
		full = False
		wrong = False
		finished = False
		speed = 500
		For j = 1 To 1
			stopCoord(j).x = 0
			stopCoord(j).y = 0
			handClosedPicture(j) = 10
		Next
		Me.Show()
		System.Windows.Forms.Application.DoEvents()
		ReDim movePeg(6)
		ReDim movePegBoard(8)
		ReDim peg(6)
		' Slots 1 to 6 start holding items 1 to 6, but only slot 1 is used later, as the conveyor
		' pickup. Slots 7 and 8 carry the color each jar accepts.
		ReDim requiredSpace(8)
		'''''''code following is specific for each activity
		pegInstance(1) = "hardware_nuts_1.jpg"
		movePeg(1).color = "nuts"
		requiredSpace(1).hasPeg = 1
		pegInstance(2) = "hardware_nuts_2.jpg"
		movePeg(2).color = "nuts"
		requiredSpace(2).hasPeg = 2
		pegInstance(3) = "hardware_nuts_3.jpg"
		movePeg(3).color = "nuts"
		requiredSpace(3).hasPeg = 3
		pegInstance(4) = "hardware_bolts_1.jpg"
		movePeg(4).color = "bolts"
		requiredSpace(4).hasPeg = 4
		pegInstance(5) = "hardware_bolts_2.jpg"
		movePeg(5).color = "bolts"
		requiredSpace(5).hasPeg = 5
		pegInstance(6) = "hardware_bolts_3.jpg"
		movePeg(6).color = "bolts"
		requiredSpace(6).hasPeg = 6
		obstacleInstance(1) = "hardware_jar_nuts.jpg"
		requiredSpace(7).requiredColor = "nuts"
		obstacleInstance(2) = "hardware_jar_bolts.jpg"
		requiredSpace(8).requiredColor = "bolts"
		'''''''randomizing
		Randomize()
		Dim swapIndex As Integer
		
		stat = True
		If stat = True Then
			' swapIndex runs 1 to 6, so any item can land anywhere. File and color swap together,
			' so each picture keeps its nuts or bolts color. This order is the order items arrive
			' on the conveyor.
			For j = 1 To 6
				swapIndex = Int((6 * Rnd()) + 1)
				switchStrings(pegInstance(j), pegInstance(swapIndex))
				switchStrings(movePeg(j).color, movePeg(swapIndex).color)
			Next j
		End If
		full = True
		If full = True Then
			' Jar pictures and the colors in slots 7 and 8 swap together, keeping each jar's
			' picture matched to the color it accepts.
			For j = 1 To 2
				swapIndex = Int((2 * Rnd()) + 1)
				switchStrings(obstacleInstance(j), obstacleInstance(swapIndex))
				'''''''once found it random position, switch all its info with swapIndex's info
				switchStrings(requiredSpace(j + 6).requiredColor, requiredSpace(swapIndex + 6).requiredColor)
			Next j
		End If
		set_file((appPath) & pegInstance(1), 1, movePeg(1), 0, 5)
		set_file((appPath) & pegInstance(2), 2, movePeg(2), 0, 5)
		set_file((appPath) & pegInstance(3), 3, movePeg(3), 0, 5)
		set_file((appPath) & pegInstance(4), 4, movePeg(4), 0, 5)
		set_file((appPath) & pegInstance(5), 5, movePeg(5), 0, 5)
		set_file((appPath) & pegInstance(6), 6, movePeg(6), 0, 5)
		set_file((appPath) & obstacleInstance(1), 7, movePegBoard(1), 112, 60)
		set_file((appPath) & obstacleInstance(2), 8, movePegBoard(2), 112, 60)
		''''''''''showing movePegBoard on the planks
		'''''''''setting location
		set_location(450, 650 - movePegBoard(1).pb.Height, movePegBoard(1).pb)
		set_location(700, 650 - movePegBoard(2).pb.Height, movePegBoard(2).pb)
		picBack1.Left = 1
		picBack1.Top = 550
		picBack1.Image = System.Drawing.Image.FromFile((appPath) & "conveyer_rollers_active.jpg")
		picBack1.Visible = True
		'''''''creating left entrance
		set_location(-86, picBack1.Top - movePeg(1).pb.Height, movePeg(1).pb)
		set_location(-86, picBack1.Top - movePeg(2).pb.Height, movePeg(2).pb)
		set_location(-86, picBack1.Top - movePeg(3).pb.Height, movePeg(3).pb)
		set_location(-86, picBack1.Top - movePeg(4).pb.Height, movePeg(4).pb)
		set_location(-86, picBack1.Top - movePeg(5).pb.Height, movePeg(5).pb)
		set_location(-86, picBack1.Top - movePeg(6).pb.Height, movePeg(6).pb)
		''''''initialize hand image
		Dim pointB As Integer
		pointB = 80
		Hand_Filename = "hand"
		Timer_Hand.Interval = 25
		myhand = New hand(3, pointB, "open", "hand", 75, 180)
		stopCoord(1).x = 170
		stopCoord(1).y = pointB
		stopCoord(2).x = movePegBoard(1).pb.Left + movePegBoard(1).XoffSet - myhand.getXOffSet - 50
		stopCoord(2).y = pointB
		stopCoord(3).x = movePegBoard(2).pb.Left + movePegBoard(1).XoffSet - myhand.getXOffSet - 50
		stopCoord(3).y = pointB
		For j = 1 To 6
			showGraphic(movePeg(j))
		Next
		For j = 1 To 2
			showGraphic(movePegBoard(j))
		Next
		activityName = currentActivity
		activityStartTime = Now
		activityNumPresses = 0
		activityNumWrong = 0
		activityStatus = "Did not finish the activity"
		System.Windows.Forms.Application.DoEvents()
		player.SoundLocation = appPath & "announce_hardware.wav"
		player.Load()
		player.PlaySync()
		' Stop 1 is a raw x, so the hand's offset is subtracted here and at every return to stop
		' 1. The jar stops already include it.
		myhand.move_right_until((stopCoord(1).x - myhand.getXOffSet), setKillCycles)
		'''''''sound for scanning
		scanNumber = 1
		player.SoundLocation = appPath & "aobj_scan_noise.wav"
		player.Load()
		player.Play()
		conveyorItem = 0
		''''''take each peg to right before pointB
		conveyorItem = conveyorItem + 1
		picBack1.Left = 1
		picBack1.Top = 550
		picBack1.Image = System.Drawing.Image.FromFile((appPath) & "conveyer_rollers_active.jpg")
		picBack1.Visible = True
		'''''''playing sound for conveyer
		player.SoundLocation = appPath & "aobj_conveyer.wav"
		player.Load()
		player.PlayLooping()
		' Rolls the item right one pixel per step until its left edge reaches stop 1. DoEvents
		' lets each step be drawn.
		While movePeg(conveyorItem).pb.Left < stopCoord(1).x
			movePeg(conveyorItem).pb.Left = movePeg(conveyorItem).pb.Left + 1
			kill_time(setKillCycles)
			System.Windows.Forms.Application.DoEvents()
		End While
		player.Stop()
		picBack1.Left = 1
		picBack1.Top = 550
		picBack1.Image = System.Drawing.Image.FromFile((appPath) & "conveyer_rollers_inactive.jpg")
		picBack1.Visible = True
SCAN:
		System.Windows.Forms.Application.DoEvents()
		wait_for_step()
		System.Windows.Forms.Application.DoEvents()
		If pressed_esc Then
			activityEndTime = Now
			write_stats()
			Exit Sub
		End If
		If pressed_enter Then
			activityNumPresses = activityNumPresses + 1
			player.SoundLocation = appPath & "aobj_enter_pressed.wav"
			player.Load()
			player.Play()
			GoTo SAY
		End If
		scanNumber = scanNumber + 1
		If scanNumber > 3 Then
			scanNumber = 1
			player.SoundLocation = appPath & "aobj_scan_to_beginning.wav"
			player.Load()
			player.PlayLooping()
			If peg_held Then
				While (picHand.Left > (stopCoord(scanNumber).x - myhand.getXOffSet))
					myhand.move_left_amount(1, setKillCycles / 16)
					move_amount(movePeg(peg_held), "left", 1)
				End While
			Else
				myhand.move_left_until((stopCoord(scanNumber).x - myhand.getXOffSet), setKillCycles / 8)
			End If
			player.Stop()
		End If
		If scanNumber = 1 Then
			player.SoundLocation = appPath & "aobj_hand_next.wav"
			player.Load()
			player.Play()
			While (picHand.Left < (stopCoord(scanNumber).x - myhand.getXOffSet))
				If peg_held > 0 Then
					myhand.move_right_amount(1, setKillCycles)
					move_amount(movePeg(peg_held), "right", 1)
				Else
					myhand.move_right_amount(1, setKillCycles)
				End If
			End While
		Else
			player.SoundLocation = appPath & "aobj_hand_next.wav"
			player.Load()
			player.Play()
			While (picHand.Left < stopCoord(scanNumber).x)
				If peg_held > 0 Then
					myhand.move_right_amount(1, setKillCycles)
					move_amount(movePeg(peg_held), "right", 1)
				Else
					myhand.move_right_amount(1, setKillCycles)
				End If
			End While
		End If
		player.SoundLocation = appPath & "aobj_scan_noise.wav"
		player.Load()
		player.Play()
		GoTo SCAN
SAY: 
		If scanNumber >= 1 And scanNumber <= 1 Then
			If requiredSpace(scanNumber).hasPeg > 0 Then ' puts peg on board
				If peg_held = 0 Then ' if no peg is held then pickup peg
					peg_held = requiredSpace(scanNumber).hasPeg
					'''''increase its box to the standard height for pickup the peg;
					myhand.move_down_until((movePeg(peg_held).pb.Top + movePeg(peg_held).YoffSet - myhand.getYOffSet), setKillCycles)
					''''''grab the peg
					form_hand_close(handClosedPicture(1))
					''''sound for grabbing peg
					player.SoundLocation = appPath & "aobj_grab_peg.wav"
					player.Load()
					player.Play()
					''''after having grabbed the peg, raise until top fo the movePege is high enough
					While picHand.Top > (stopCoord(scanNumber).y)
						myhand.move_up_amount(1, setKillCycles)
						move_amount(movePeg(peg_held), "up", 1)
						requiredSpace(scanNumber).hasPeg = 0
					End While
				Else  ''''' if a peg is held
					''''''mentioned the mistake to the user
					BADSTAT()
					Dim k4 As Integer = 0
					''''bringing the held peg down until bottom of the held peg is lower than the top of the place peg
					While (movePeg(peg_held).pb.Top + movePeg(peg_held).pb.Height) < movePeg(requiredSpace(scanNumber).hasPeg).pb.Top
						myhand.move_down_amount(1, setKillCycles)
						move_amount(movePeg(peg_held), "down", 1)
						k4 = k4 + 1
					End While
					player.SoundLocation = appPath & "aobj_coin_collide.wav"
					player.Load()
					player.PlaySync()
					player.SoundLocation = appPath & "aobj_say_peg_in_way.wav"
					player.Load()
					player.PlaySync()
					For j = 1 To k4
						myhand.move_up_amount(1, setKillCycles)
						move_amount(movePeg(peg_held), "up", 1)
					Next
				End If
			Else ' if no peg in the box search the peg and puts it in the board
				''''if no peg is held
				If peg_held = 0 Then
					''''mentioned the mistake to the user
					BADSTAT()
					myhand.move_down_until((picBack1.Top - movePeg(1).pb.Height - 200), setKillCycles)
					form_hand_close(10)
					player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
					player.Load()
					player.PlaySync()
					form_hand_open(10)
					myhand.move_up_until((stopCoord(scanNumber).y), setKillCycles)
					GoTo JUMP
				End If
				While ((movePeg(peg_held).pb.Top + movePeg(peg_held).pb.Height) < picBack1.Top)
					myhand.move_down_amount(1, setKillCycles)
					move_amount(movePeg(peg_held), "down", 1)
				End While
				' Dropping at the pickup spot puts the item back on the conveyor.
				requiredSpace(scanNumber).hasPeg = peg_held
				peg_held = 0
				player.SoundLocation = appPath & "aobj_garbage_collide.wav"
				player.Load()
				player.PlaySync()
				form_hand_open(handClosedPicture(1))
				''''after having dropped the peg, raise until top of the place peg is high enough
				While (picHand.Top > (stopCoord(scanNumber).y))
					myhand.move_up_amount(1, setKillCycles)
				End While
			End If
		End If
JUMP: 
		If scanNumber >= 2 And scanNumber <= 3 Then
			If peg_held > 0 Then ' puts peg on board
				' scanNumber + 5 maps stop 2 to slot 7 and stop 3 to slot 8, which hold the colors
				' accepted by the first and second jar.
				If movePeg(peg_held).color <> requiredSpace(scanNumber + 5).requiredColor Then
					''''''mentioned the mistake to the user
					BADSTAT()
					''''bringing the held peg down until bottom of the held peg is lower than the top of the place peg
					movePeg(peg_held).pb.BringToFront()
					movePegBoard(1).pb.BringToFront()
					movePegBoard(2).pb.BringToFront()
					' Wrong jar: the item dips until its bottom is 10 px below the first jar's
					' top, then rises back still held.
					While (movePeg(peg_held).pb.Top + movePeg(peg_held).pb.Height) < movePegBoard(1).pb.Top + 10
						myhand.move_down_amount(1, setKillCycles)
						move_amount(movePeg(peg_held), "down", 1)
					End While
					player.SoundLocation = appPath & "aobj_say_not_belong.wav"
					player.Load()
					player.PlaySync()
					While picHand.Top > (stopCoord(scanNumber).y)
						myhand.move_up_amount(1, setKillCycles)
						move_amount(movePeg(peg_held), "up", 1)
						System.Windows.Forms.Application.DoEvents()
					End While
				Else 
					''''''release the peg
					movePegBoard(1).pb.BringToFront()
					movePegBoard(2).pb.BringToFront()
					''''''''after having held the peg, go down below benath the movePegBoard
					While movePeg(peg_held).pb.Top < (movePegBoard(1).pb.Top - 60)
						myhand.move_down_amount(1, setKillCycles)
						move_amount(movePeg(peg_held), "down", 1)
					End While
					''''sound for releasing peg
					form_hand_open(handClosedPicture(1))
					movePeg(peg_held).pb.BringToFront()
					movePegBoard(1).pb.BringToFront()
					movePegBoard(2).pb.BringToFront()
					' The released item falls until its top is at or below the tops of both jars.
					While movePeg(peg_held).pb.Top < movePegBoard(1).pb.Top Or movePeg(peg_held).pb.Top < movePegBoard(2).pb.Top
						move_amount(movePeg(peg_held), "down", 1)
						kill_time(setKillCycles / 2)
						System.Windows.Forms.Application.DoEvents()
					End While
					movePeg(peg_held).pb.Visible = False
					'''''''delete the peg
					player.SoundLocation = appPath & "aobj_garbage_collide.wav"
					player.Load()
					player.PlaySync()
					player.SoundLocation = appPath & "aobj_say_very_good.wav"
					player.Load()
					player.PlaySync()
					While picHand.Top > (stopCoord(scanNumber).y)
						myhand.move_up_amount(1, setKillCycles / 2)
						System.Windows.Forms.Application.DoEvents()
					End While
					' After six correct drops conveyorItem reaches 7. No item is rolled in, and the check
					' below ends the activity.
					conveyorItem = conveyorItem + 1
					If conveyorItem < 7 Then
						'''''put a new peg in front of the conveyer
						picBack1.Left = 1
						picBack1.Top = 550
						If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
						picBack1.Image = System.Drawing.Image.FromFile((appPath) & "conveyer_rollers_active.jpg")
						picBack1.Visible = True
						'''''''playing sound for conveyer
						player.SoundLocation = appPath & "aobj_conveyer.wav"
						player.Load()
						player.PlayLooping()
						While movePeg(conveyorItem).pb.Left < stopCoord(1).x
							movePeg(conveyorItem).pb.Left = movePeg(conveyorItem).pb.Left + 1
							kill_time(setKillCycles)
							System.Windows.Forms.Application.DoEvents()
						End While
						player.Stop()
						picBack1.Left = 1
						picBack1.Top = 550
						If picBack1.Image IsNot Nothing Then picBack1.Image.Dispose()
						picBack1.Image = System.Drawing.Image.FromFile((appPath) & "conveyer_rollers_inactive.jpg")
						picBack1.Visible = True
						' The newly arrived item becomes the one at the pickup spot.
						requiredSpace(1).hasPeg = conveyorItem
						peg_held = 0
					End If
				End If
			Else  ''''' if no peg is held
				BADSTAT()
				While (picHand.Top + myhand.getheight) < movePegBoard(1).pb.Top
					myhand.move_down_amount(1, setKillCycles)
				End While
				form_hand_close(10)
				player.SoundLocation = appPath & "aobj_say_no_pickup.wav"
				player.Load()
				player.PlaySync()
				form_hand_open(10)
				While picHand.Top > (stopCoord(scanNumber).y)
					myhand.move_up_amount(1, setKillCycles)
				End While
			End If
		End If
		finished = True
		activityEndTime = Now
		' Finished only once all six items are sorted, with conveyorItem at 7.
		If conveyorItem < 7 Then
			finished = False
		End If
		If finished = True Then GoTo DONE
		GoTo SCAN
DONE: 
		activityStatus = "Finished the activity"
		write_stats()
		Reward_Screen()
	End Sub
End Class
