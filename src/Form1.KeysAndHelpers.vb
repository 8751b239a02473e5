Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        appPath = IO.Path.GetDirectoryName(GetType(Form1).Assembly.Location) & IO.Path.DirectorySeparatorChar
    End Sub

    Private Sub PicOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicOptions.Click
        show_options()
    End Sub

    Private Sub PicStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicStart.Click
        show_logon()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter selects, Space steps (step scanning only) and Esc ends the activity. A key counts
    ''' once until it is released.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then pressed_esc = True
        If up_pressed AndAlso e.KeyCode = Keys.Enter Then pressed_enter = True : up_pressed = False
        If up_pressed AndAlso e.KeyCode = Keys.Space AndAlso setScanType = STEP_SCAN Then pressed_space = True : up_pressed = False
    End Sub

    Private Sub Form1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        up_pressed = True
    End Sub

    ''' <summary>
    ''' Waits for one input: Esc leaves pressed_esc set, a select leaves pressed_enter set, and
    ''' otherwise it returns as a step (Space under step scanning, setScanSeconds under timed).
    ''' </summary>
    Public Sub wait_for_step()
        Dim started As DateTime = Now
        pressed_enter = False
        Do
            Application.DoEvents()
            If pressed_esc Or pressed_enter Then Exit Sub
            If setScanType = STEP_SCAN Then
                If pressed_space Then pressed_space = False : Exit Sub
            ElseIf Now.Subtract(started).TotalSeconds >= setScanSeconds Then
                Exit Sub
            End If
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>
    ''' Loads the picture into picture box GraphicN (1-9) and makes it the graphic's box.
    ''' </summary>
    Public Sub set_file(ByVal file As String, ByVal n As Integer, ByRef g As graphic, ByVal xOffset As Integer, ByVal yOffset As Integer)
        Dim boxes() As PictureBox = {Graphic1, Graphic2, Graphic3, Graphic4, Graphic5, Graphic6, Graphic7, Graphic8, Graphic9}
        g.pb = boxes(n - 1)
        g.pb.Image = Image.FromFile(file)
        ' Mono sizes an AutoSize box only while it is visible; the placement that follows reads the size.
        g.pb.Size = g.pb.Image.Size
        g.XoffSet = xOffset
        g.YoffSet = yOffset
    End Sub

    Public Sub set_location(ByVal x As Integer, ByVal y As Integer, ByVal pb As PictureBox)
        pb.Left = x
        pb.Top = y
    End Sub

    Public Sub showGraphic(ByRef g As graphic)
        g.pb.Visible = True
    End Sub

    Public Sub move_amount(ByRef g As graphic, ByVal direction As String, ByVal pixels As Integer)
        Select Case direction
            Case "left" : g.pb.Left = g.pb.Left - pixels
            Case "right" : g.pb.Left = g.pb.Left + pixels
            Case "up" : g.pb.Top = g.pb.Top - pixels
            Case "down" : g.pb.Top = g.pb.Top + pixels
        End Select
    End Sub

    Public Sub kill_time(ByVal parm_killCycles As Double)
        For slow = 1 To parm_killCycles
        Next slow
    End Sub

    Public Sub switchStrings(ByRef a As String, ByRef b As String)
        Dim t As String = a
        a = b
        b = t
    End Sub

    Public Sub switchIntegers(ByRef a As Integer, ByRef b As Integer)
        Dim t As Integer = a
        a = b
        b = t
    End Sub
End Class
