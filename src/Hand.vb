''' <summary>
''' Animates Form1.picHand: the constructor places it, loads an open or closed frame and shows it,
''' and the move methods then shift it one pixel at a time toward a target or by a count. Every
''' instance drives the same Form1.picHand, so two instances move and report the same picture.
''' Delays come from empty counting loops of parm_killCycles iterations per pixel or frame, so
''' larger values give slower motion, and each call blocks until it is done.
''' </summary>
Public Class hand

    Dim currentState As String
    Dim xOffSet As Integer
    Dim YOffSet As Integer
    Dim fileName As String

    ''' <summary>
    ''' Frame images are named appPath &amp; myFileName &amp; "_N.jpg"; the state "open" selects
    ''' frame 1 and any other state selects frame 10.
    ''' </summary>
    Sub New(ByVal x As Integer, ByVal y As Integer, ByVal state As String, ByVal myFileName As String, ByVal myXOffset As Integer, ByVal myYOffSet As Integer)
        Dim fullFileName As String

        xOffSet = myXOffset
        YOffSet = myYOffSet
        fileName = myFileName

        Form1.picHand.Left = x
        Form1.picHand.Top = y

        If (state = "open") Then
            fullFileName = appPath & fileName & "_1.jpg"
        Else
            fullFileName = appPath & fileName & "_10.jpg"
        End If
        currentState = state
        Form1.picHand.Image = Image.FromFile(fullFileName)

        Form1.picHand.Visible = True

    End Sub

    ''' <summary>
    ''' Moves exactly amount pixels, and an amount of zero or less runs no steps.
    ''' </summary>
    Sub move_right_amount(ByVal amount As Integer, ByVal parm_killCycles As Double)
        For cnt = 1 To amount
            Form1.picHand.Left = Form1.picHand.Left + 1
            'build in slow down
            For slow = 1 To parm_killCycles
            Next slow
        Next cnt
    End Sub

    ''' <summary>
    ''' Steps left while Left &gt; x, so it stops exactly at x when started to its right and does
    ''' nothing when Left is already at or left of x; the other _until methods follow the same rule
    ''' in their own direction.
    ''' </summary>
    Sub move_left_until(ByVal x As Integer, ByVal parm_killCycles As Double)
        Do While Form1.picHand.Left > x
            Form1.picHand.Left = Form1.picHand.Left - 1
            'build in slow down
            For slow = 1 To parm_killCycles
            Next slow
        Loop
    End Sub

    Sub move_right_until(ByVal x As Integer, ByVal parm_killCycles As Double)
        Do While Form1.picHand.Left < x
            Form1.picHand.Left = Form1.picHand.Left + 1
            'build in slow down
            For slow = 1 To parm_killCycles
            Next slow
        Loop

    End Sub

    Sub move_down_until(ByVal y As Integer, ByVal parm_killCycles As Double)
        Do While Form1.picHand.Top < y
            Form1.picHand.Top = Form1.picHand.Top + 1
            'build in slow down
            For slow = 1 To parm_killCycles
            Next slow
        Loop
    End Sub

    Sub move_up_until(ByVal y As Integer, ByVal parm_killCycles As Double)
        Do While Form1.picHand.Top > y
            Form1.picHand.Top = Form1.picHand.Top - 1
            'build in slow down
            For slow = 1 To parm_killCycles
            Next slow
        Loop

    End Sub
    Sub move_left_amount(ByVal amount As Integer, ByVal parm_killCycles As Double)
        For cnt = 1 To amount
            Form1.picHand.Left = Form1.picHand.Left - 1
            'build in slow down
            For slow = 1 To parm_killCycles
            Next slow
        Next cnt

    End Sub
    Sub move_up_amount(ByVal amount As Integer, ByVal parm_killCycles As Double)
        For cnt = 1 To amount
            Form1.picHand.Top = Form1.picHand.Top - 1
            'build in slow down
            For slow = 1 To parm_killCycles
            Next slow
        Next cnt

    End Sub
    Sub move_down_amount(ByVal amount As Integer, ByVal parm_killCycles As Double)
        For cnt = 1 To amount
            Form1.picHand.Top = Form1.picHand.Top + 1
            'build in slow down
            For slow = 1 To parm_killCycles
            Next slow
        Next cnt

    End Sub
    ''' <summary>
    ''' Loads frames 1 through parm_close_amount in order, disposing the previous image first and
    ''' calling DoEvents so each frame paints; with 10 it ends on _10.jpg, the frame the constructor
    ''' uses for a non-open state.
    ''' </summary>
    Sub not_used_hand_close(ByVal parm_close_amount As Integer, ByVal parm_killCycles As Double)
        Dim fullFileName As String

        For i = 1 To parm_close_amount
            fullFileName = appPath & fileName & "_" & CStr(i) & ".jpg"
            If Form1.picHand.Image IsNot Nothing Then Form1.picHand.Image.Dispose()
            Form1.picHand.Image = Image.FromFile(fullFileName)
            Application.DoEvents()
            For slow = 1 To parm_killCycles
            Next slow
        Next i

        currentState = "closed"

    End Sub
    Sub not_used_hand_open(ByVal parm_close_amount As Integer, ByVal parm_killCycles As Double)
        Dim fullFileName As String

        ' Runs the frames backwards, so with 10 it shows _10 down to _1 and ends on the
        ' constructor's open frame.
        For i = parm_close_amount To 1 Step -1
            fullFileName = appPath & fileName & "_" & CStr(i) & ".jpg"
            Form1.picHand.Image = Image.FromFile(fullFileName)
            Application.DoEvents()
            For slow = 1 To parm_killCycles
            Next slow
        Next i

        currentState = "open"

    End Sub

    ''' <summary>
    ''' The offsets are the values given to the constructor, while getLeft, getTop and getheight
    ''' read picHand live and so reflect the latest move.
    ''' </summary>
    Function getXOffSet()
        getXOffSet = xOffSet
    End Function
    Function getLeft()
        getLeft = Form1.picHand.Left
    End Function

    Function getTop()
        getTop = Form1.picHand.Top
    End Function
    Function getheight()
        getheight = Form1.picHand.Height
    End Function
    Function getYOffSet()
        getYOffSet = YOffSet
    End Function

End Class
