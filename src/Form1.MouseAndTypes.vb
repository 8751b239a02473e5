' Turns mouse clicks on the form's pictures, background images, hand picture and activity label
' and frame into one-shot pressed_enter signals, and also holds shared record types and a few
' button and link handlers. Each MouseDown handler acts only when Keystrokes.up_clicked is True
' and then clears it, while every MouseUp handler sets it again, so a press must be released
' before the next press counts. The two check buttons set every entry of the CheckActivity list,
' the user guide picture opens an HTML page through Explorer, and a double click on the exit label
' raises pressed_esc.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pairs a PictureBox with an X and Y offset and a color held as text, so any test on the color
    ''' is a string comparison against values such as BLUE, RED or GREEN.
    ''' </summary>
    Public Structure graphic
        Dim pb As PictureBox
        Dim XoffSet As Integer
        Dim YoffSet As Integer
        Dim color As String 'BLUE, RED, GREEN
    End Structure
    Public Structure pegInfo
        Dim pegColor As String
        Dim pegStartboxIndex As Integer
        Dim pegPegboardIndex As Integer
    End Structure

    Public Structure pegboardInfo
        Dim requiredColor As String
        Dim hasPeg As Integer 'SHOULD BE 0 OR 1
    End Structure

    Public Structure scanStops
        Dim x As Integer
        Dim y As Integer
    End Structure


    ''' <summary>
    ''' Acts only on a fresh press: if no MouseUp has set up_clicked since the last accepted press,
    ''' the event is ignored, and until some MouseUp first sets the flag every MouseDown here is
    ''' ignored.
    ''' </summary>
    Private Sub Graphic9_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic9.MouseDown
        If Keystrokes.up_clicked = False Then Exit Sub

        Keystrokes.pressed_enter = True
        ' Clearing the flag after raising pressed_enter makes the press one-shot, so the next
        ' MouseDown on any gated control is ignored until a MouseUp handler sets the flag again.
        Keystrokes.up_clicked = False

    End Sub


    '------------------------------------------------------------------------------
    ' MOUSE EVENT SUBS FOR ALL BACKGROUND IMAGES
    '------------------------------------------------------------------------------
    Private Sub picBack1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picBack1.MouseDown
        ' Background image 1 uses the same gate as Graphic9: it accepts the press only when armed,
        ' raises pressed_enter, then disarms.
        If Keystrokes.up_clicked = False Then Exit Sub

        Keystrokes.pressed_enter = True
        Keystrokes.up_clicked = False

    End Sub


    Private Sub picBack2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picBack2.MouseDown
        If Keystrokes.up_clicked = False Then Exit Sub

        Keystrokes.pressed_enter = True
        Keystrokes.up_clicked = False

    End Sub


    ''' <summary>
    ''' The hand picture is moved around by the hand class, but clicks on it still count as presses
    ''' through the same gate.
    ''' </summary>
    Private Sub picHand_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picHand.MouseDown
        If Keystrokes.up_clicked = False Then Exit Sub

        Keystrokes.pressed_enter = True
        Keystrokes.up_clicked = False

    End Sub

    ''' <summary>
    ''' Every MouseUp handler re-arms the shared gate, whether it belongs to a picture, a
    ''' background, the hand, the label or the frame, so a release over any of them lets the next
    ''' MouseDown on any gated control count, not just one on the control that was pressed.
    ''' </summary>
    Private Sub Graphic1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic1.MouseUp

        Keystrokes.up_clicked = True

    End Sub


    Private Sub Graphic2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic2.MouseUp

        Keystrokes.up_clicked = True

    End Sub


    Private Sub Graphic3_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic3.MouseUp

        Keystrokes.up_clicked = True

    End Sub


    Private Sub Graphic4_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic4.MouseUp
        Keystrokes.up_clicked = True

    End Sub
    Private Sub Graphic5_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic5.MouseUp

        Keystrokes.up_clicked = True
    End Sub
    Private Sub Graphic6_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic6.MouseUp

        Keystrokes.up_clicked = True
    End Sub
    Private Sub Graphic7_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic7.MouseUp

        Keystrokes.up_clicked = True

    End Sub

    Private Sub Graphic8_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic8.MouseUp

        Keystrokes.up_clicked = True

    End Sub
    Private Sub Graphic9_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Graphic9.MouseUp

        Keystrokes.up_clicked = True
    End Sub


    '------------------------------------------------------------------------------
    ' MOUSE EVENT SUBS FOR ALL BACKGROUND IMAGES
    '------------------------------------------------------------------------------
    Private Sub picBack1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picBack1.MouseUp

        Keystrokes.up_clicked = True
    End Sub


    Private Sub picBack2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picBack2.MouseUp

        Keystrokes.up_clicked = True

    End Sub


    Private Sub picHand_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picHand.MouseUp
        Keystrokes.up_clicked = True

    End Sub

    Private Sub LabelActivity_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LabelActivity.Click

    End Sub

    ''' <summary>
    ''' The activity label and frame are gated like the pictures, so a click on either one counts as
    ''' a press.
    ''' </summary>
    Private Sub LabelActivity_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LabelActivity.MouseDown

        If Keystrokes.up_clicked = False Then Exit Sub

        Keystrokes.pressed_enter = True
        Keystrokes.up_clicked = False
    End Sub

    Private Sub LabelActivity_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles LabelActivity.MouseUp
        Keystrokes.up_clicked = True

    End Sub

    Private Sub FrameActivity_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles FrameActivity.MouseDown


        If Keystrokes.up_clicked = False Then Exit Sub
        Keystrokes.pressed_enter = True

        Keystrokes.up_clicked = False

    End Sub

    Private Sub FrameActivity_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles FrameActivity.MouseUp

        Keystrokes.up_clicked = True

    End Sub

    ''' <summary>
    ''' Walks indexes 0 to Count - 1, and with an empty list the loop body never runs.
    ''' </summary>
    Private Sub ButtonCheckAll_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ButtonCheckAll.Click
        Dim cnt As Integer

        For cnt = 0 To CheckActivity.Items.Count - 1
            CheckActivity.SetItemChecked(cnt, True)
        Next cnt

    End Sub

    ''' <summary>
    ''' Mirrors ButtonCheckAll_Click, clearing each item's check instead.
    ''' </summary>
    Private Sub ButtonUncheckAll_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ButtonUncheckAll.Click
        Dim cnt As Integer

        For cnt = 0 To CheckActivity.Items.Count - 1
            CheckActivity.SetItemChecked(cnt, False)
        Next cnt

    End Sub

    Private Sub PicUserGuide_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PicUserGuide.Click

        ' appPath is joined directly to the file name, so it must end with a directory separator.
        ' The quotes keep a path with spaces as one argument. Shell returns at once and the guide
        ' opens in its own process.
        VB.Shell("explorer """ & appPath & "aobj_user_guide.htm""", AppWinStyle.NormalFocus)
    End Sub

    '------------------------------------------------------------------------------
    ' EXIT APPLICATION EVENT SUBS
    '------------------------------------------------------------------------------
    Private Sub LabelExitLink_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LabelExitLink.DoubleClick
        ' Sets pressed_esc on a double click, and unlike the mouse handlers above it neither
        ' checks nor changes up_clicked.
        pressed_esc = True

    End Sub

End Class
