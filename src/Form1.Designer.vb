Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.FrameActivity = New System.Windows.Forms.GroupBox
        Me.PicReward = New System.Windows.Forms.PictureBox
        Me.picBack2 = New System.Windows.Forms.PictureBox
        Me.picBack1 = New System.Windows.Forms.PictureBox
        Me.picHand = New System.Windows.Forms.PictureBox
        Me.Graphic9 = New System.Windows.Forms.PictureBox
        Me.Graphic8 = New System.Windows.Forms.PictureBox
        Me.Graphic7 = New System.Windows.Forms.PictureBox
        Me.Graphic6 = New System.Windows.Forms.PictureBox
        Me.Graphic5 = New System.Windows.Forms.PictureBox
        Me.Graphic4 = New System.Windows.Forms.PictureBox
        Me.Graphic3 = New System.Windows.Forms.PictureBox
        Me.Graphic2 = New System.Windows.Forms.PictureBox
        Me.Graphic1 = New System.Windows.Forms.PictureBox
        Me.LabelActivity = New System.Windows.Forms.Label
        Me.PanelLogo = New System.Windows.Forms.Panel
        Me.LabelTrial = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PicStart = New System.Windows.Forms.PictureBox
        Me.PicUserGuide = New System.Windows.Forms.PictureBox
        Me.PicOptions = New System.Windows.Forms.PictureBox
        Me.PicLogo = New System.Windows.Forms.PictureBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ButtonSelectMainMenu = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.ButtonAddStudent = New System.Windows.Forms.Button
        Me.TextAddStudent = New System.Windows.Forms.TextBox
        Me.DeleteStudent = New System.Windows.Forms.Button
        Me.studentlist = New System.Windows.Forms.ListBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ButtonScanMainMenu = New System.Windows.Forms.Button
        Me.LabelStudentScan = New System.Windows.Forms.Label
        Me.ButtonSaveScan = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.RadioScanStep = New System.Windows.Forms.RadioButton
        Me.RadioScanTimed = New System.Windows.Forms.RadioButton
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButtonSpeedMainMenu = New System.Windows.Forms.Button
        Me.LabelStudentSpeed = New System.Windows.Forms.Label
        Me.ButtonSaveSpeed = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.PicHandSpeed = New System.Windows.Forms.PictureBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Button8 = New System.Windows.Forms.Button
        Me.LabDataStudentName = New System.Windows.Forms.Label
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.PanelOptions = New System.Windows.Forms.Panel
        Me.FrameLogon = New System.Windows.Forms.GroupBox
        Me.ButtonUncheckAll = New System.Windows.Forms.Button
        Me.ButtonCheckAll = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.ButtonStartActivities = New System.Windows.Forms.Button
        Me.CheckActivity = New System.Windows.Forms.CheckedListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.LabelLogonScanType = New System.Windows.Forms.Label
        Me.ListLogon = New System.Windows.Forms.ListBox
        Me.Timer_Hand = New System.Windows.Forms.Timer(Me.components)
        Me.LabelInfo = New System.Windows.Forms.Label
        Me.LabelExitLink = New System.Windows.Forms.Label
        Me.FrameActivity.SuspendLayout()
        CType(Me.PicReward, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBack2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBack1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graphic9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graphic8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graphic7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graphic6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graphic5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graphic4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graphic3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graphic2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Graphic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLogo.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicUserGuide, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PicHandSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.PanelOptions.SuspendLayout()
        Me.FrameLogon.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrameActivity
        '
        Me.FrameActivity.BackColor = System.Drawing.Color.Black
        Me.FrameActivity.Controls.Add(Me.PicReward)
        Me.FrameActivity.Controls.Add(Me.picBack2)
        Me.FrameActivity.Controls.Add(Me.picBack1)
        Me.FrameActivity.Controls.Add(Me.picHand)
        Me.FrameActivity.Controls.Add(Me.Graphic9)
        Me.FrameActivity.Controls.Add(Me.Graphic8)
        Me.FrameActivity.Controls.Add(Me.Graphic7)
        Me.FrameActivity.Controls.Add(Me.Graphic6)
        Me.FrameActivity.Controls.Add(Me.Graphic5)
        Me.FrameActivity.Controls.Add(Me.Graphic4)
        Me.FrameActivity.Controls.Add(Me.Graphic3)
        Me.FrameActivity.Controls.Add(Me.Graphic2)
        Me.FrameActivity.Controls.Add(Me.Graphic1)
        Me.FrameActivity.Controls.Add(Me.LabelActivity)
        Me.FrameActivity.Location = New System.Drawing.Point(160, 21)
        Me.FrameActivity.Name = "FrameActivity"
        Me.FrameActivity.Size = New System.Drawing.Size(1000, 670)
        Me.FrameActivity.TabIndex = 18
        Me.FrameActivity.TabStop = False
        Me.FrameActivity.Visible = False
        '
        'PicReward
        '
        Me.PicReward.Location = New System.Drawing.Point(799, 57)
        Me.PicReward.Name = "PicReward"
        Me.PicReward.Size = New System.Drawing.Size(128, 84)
        Me.PicReward.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicReward.TabIndex = 22
        Me.PicReward.TabStop = False
        Me.PicReward.Visible = False
        '
        'picBack2
        '
        Me.picBack2.Location = New System.Drawing.Point(409, 443)
        Me.picBack2.Name = "picBack2"
        Me.picBack2.Size = New System.Drawing.Size(186, 114)
        Me.picBack2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBack2.TabIndex = 21
        Me.picBack2.TabStop = False
        Me.picBack2.Visible = False
        '
        'picBack1
        '
        Me.picBack1.Location = New System.Drawing.Point(159, 415)
        Me.picBack1.Name = "picBack1"
        Me.picBack1.Size = New System.Drawing.Size(185, 102)
        Me.picBack1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBack1.TabIndex = 19
        Me.picBack1.TabStop = False
        Me.picBack1.Visible = False
        '
        'picHand
        '
        Me.picHand.Location = New System.Drawing.Point(636, 415)
        Me.picHand.Name = "picHand"
        Me.picHand.Size = New System.Drawing.Size(225, 143)
        Me.picHand.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHand.TabIndex = 18
        Me.picHand.TabStop = False
        Me.picHand.Visible = False
        '
        'Graphic9
        '
        Me.Graphic9.Location = New System.Drawing.Point(726, 166)
        Me.Graphic9.Name = "Graphic9"
        Me.Graphic9.Size = New System.Drawing.Size(65, 196)
        Me.Graphic9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graphic9.TabIndex = 17
        Me.Graphic9.TabStop = False
        Me.Graphic9.Visible = False
        '
        'Graphic8
        '
        Me.Graphic8.Location = New System.Drawing.Point(638, 166)
        Me.Graphic8.Name = "Graphic8"
        Me.Graphic8.Size = New System.Drawing.Size(65, 196)
        Me.Graphic8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graphic8.TabIndex = 16
        Me.Graphic8.TabStop = False
        Me.Graphic8.Visible = False
        '
        'Graphic7
        '
        Me.Graphic7.Location = New System.Drawing.Point(554, 166)
        Me.Graphic7.Name = "Graphic7"
        Me.Graphic7.Size = New System.Drawing.Size(65, 196)
        Me.Graphic7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graphic7.TabIndex = 15
        Me.Graphic7.TabStop = False
        Me.Graphic7.Visible = False
        '
        'Graphic6
        '
        Me.Graphic6.Location = New System.Drawing.Point(471, 166)
        Me.Graphic6.Name = "Graphic6"
        Me.Graphic6.Size = New System.Drawing.Size(65, 196)
        Me.Graphic6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graphic6.TabIndex = 14
        Me.Graphic6.TabStop = False
        Me.Graphic6.Visible = False
        '
        'Graphic5
        '
        Me.Graphic5.Location = New System.Drawing.Point(385, 166)
        Me.Graphic5.Name = "Graphic5"
        Me.Graphic5.Size = New System.Drawing.Size(65, 196)
        Me.Graphic5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graphic5.TabIndex = 13
        Me.Graphic5.TabStop = False
        Me.Graphic5.Visible = False
        '
        'Graphic4
        '
        Me.Graphic4.Location = New System.Drawing.Point(304, 166)
        Me.Graphic4.Name = "Graphic4"
        Me.Graphic4.Size = New System.Drawing.Size(65, 196)
        Me.Graphic4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graphic4.TabIndex = 12
        Me.Graphic4.TabStop = False
        Me.Graphic4.Visible = False
        '
        'Graphic3
        '
        Me.Graphic3.Location = New System.Drawing.Point(220, 166)
        Me.Graphic3.Name = "Graphic3"
        Me.Graphic3.Size = New System.Drawing.Size(65, 196)
        Me.Graphic3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graphic3.TabIndex = 11
        Me.Graphic3.TabStop = False
        Me.Graphic3.Visible = False
        '
        'Graphic2
        '
        Me.Graphic2.Location = New System.Drawing.Point(149, 166)
        Me.Graphic2.Name = "Graphic2"
        Me.Graphic2.Size = New System.Drawing.Size(65, 196)
        Me.Graphic2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graphic2.TabIndex = 10
        Me.Graphic2.TabStop = False
        Me.Graphic2.Visible = False
        '
        'Graphic1
        '
        Me.Graphic1.Location = New System.Drawing.Point(56, 166)
        Me.Graphic1.Name = "Graphic1"
        Me.Graphic1.Size = New System.Drawing.Size(65, 196)
        Me.Graphic1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Graphic1.TabIndex = 2
        Me.Graphic1.TabStop = False
        Me.Graphic1.Visible = False
        '
        'LabelActivity
        '
        Me.LabelActivity.BackColor = System.Drawing.Color.Black
        Me.LabelActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelActivity.ForeColor = System.Drawing.Color.White
        Me.LabelActivity.Location = New System.Drawing.Point(6, 12)
        Me.LabelActivity.Name = "LabelActivity"
        Me.LabelActivity.Size = New System.Drawing.Size(988, 31)
        Me.LabelActivity.TabIndex = 20
        Me.LabelActivity.Text = "?"
        Me.LabelActivity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelLogo
        '
        Me.PanelLogo.Controls.Add(Me.LabelTrial)
        Me.PanelLogo.Controls.Add(Me.PictureBox1)
        Me.PanelLogo.Controls.Add(Me.PicStart)
        Me.PanelLogo.Controls.Add(Me.PicUserGuide)
        Me.PanelLogo.Controls.Add(Me.PicOptions)
        Me.PanelLogo.Controls.Add(Me.PicLogo)
        Me.PanelLogo.Location = New System.Drawing.Point(81, 12)
        Me.PanelLogo.Name = "PanelLogo"
        Me.PanelLogo.Size = New System.Drawing.Size(758, 576)
        Me.PanelLogo.TabIndex = 20
        '
        'LabelTrial
        '
        Me.LabelTrial.BackColor = System.Drawing.Color.Transparent
        Me.LabelTrial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTrial.ForeColor = System.Drawing.Color.PeachPuff
        Me.LabelTrial.Location = New System.Drawing.Point(141, 308)
        Me.LabelTrial.Name = "LabelTrial"
        Me.LabelTrial.Size = New System.Drawing.Size(490, 28)
        Me.LabelTrial.TabIndex = 10
        Me.LabelTrial.Text = "Trial Information"
        Me.LabelTrial.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(577, 388)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 150)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'PicStart
        '
        Me.PicStart.Image = CType(resources.GetObject("PicStart.Image"), System.Drawing.Image)
        Me.PicStart.Location = New System.Drawing.Point(396, 387)
        Me.PicStart.Name = "PicStart"
        Me.PicStart.Size = New System.Drawing.Size(150, 150)
        Me.PicStart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicStart.TabIndex = 8
        Me.PicStart.TabStop = False
        '
        'PicUserGuide
        '
        Me.PicUserGuide.Image = CType(resources.GetObject("PicUserGuide.Image"), System.Drawing.Image)
        Me.PicUserGuide.Location = New System.Drawing.Point(215, 387)
        Me.PicUserGuide.Name = "PicUserGuide"
        Me.PicUserGuide.Size = New System.Drawing.Size(150, 150)
        Me.PicUserGuide.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicUserGuide.TabIndex = 7
        Me.PicUserGuide.TabStop = False
        '
        'PicOptions
        '
        Me.PicOptions.Image = CType(resources.GetObject("PicOptions.Image"), System.Drawing.Image)
        Me.PicOptions.Location = New System.Drawing.Point(34, 387)
        Me.PicOptions.Name = "PicOptions"
        Me.PicOptions.Size = New System.Drawing.Size(150, 150)
        Me.PicOptions.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicOptions.TabIndex = 6
        Me.PicOptions.TabStop = False
        '
        'PicLogo
        '
        Me.PicLogo.Image = CType(resources.GetObject("PicLogo.Image"), System.Drawing.Image)
        Me.PicLogo.Location = New System.Drawing.Point(85, 22)
        Me.PicLogo.Name = "PicLogo"
        Me.PicLogo.Size = New System.Drawing.Size(591, 278)
        Me.PicLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicLogo.TabIndex = 2
        Me.PicLogo.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TabControl1.Location = New System.Drawing.Point(27, 21)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(754, 524)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(746, 493)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Select a Student"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox3.Controls.Add(Me.ButtonSelectMainMenu)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.DeleteStudent)
        Me.GroupBox3.Controls.Add(Me.studentlist)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox3.Location = New System.Drawing.Point(41, 23)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(662, 457)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        '
        'ButtonSelectMainMenu
        '
        Me.ButtonSelectMainMenu.BackColor = System.Drawing.Color.Thistle
        Me.ButtonSelectMainMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSelectMainMenu.Location = New System.Drawing.Point(457, 356)
        Me.ButtonSelectMainMenu.Name = "ButtonSelectMainMenu"
        Me.ButtonSelectMainMenu.Size = New System.Drawing.Size(162, 68)
        Me.ButtonSelectMainMenu.TabIndex = 6
        Me.ButtonSelectMainMenu.Text = "Main Menu"
        Me.ButtonSelectMainMenu.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Maroon
        Me.Label9.Location = New System.Drawing.Point(54, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(328, 97)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = resources.GetString("Label9.Text")
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.PowderBlue
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.ButtonAddStudent)
        Me.GroupBox4.Controls.Add(Me.TextAddStudent)
        Me.GroupBox4.Location = New System.Drawing.Point(457, 43)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(162, 213)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Adding a Student"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(17, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(125, 68)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Enter the Student's name and click the ""Add the Student"" button."
        '
        'ButtonAddStudent
        '
        Me.ButtonAddStudent.BackColor = System.Drawing.Color.PowderBlue
        Me.ButtonAddStudent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAddStudent.Location = New System.Drawing.Point(20, 165)
        Me.ButtonAddStudent.Name = "ButtonAddStudent"
        Me.ButtonAddStudent.Size = New System.Drawing.Size(122, 31)
        Me.ButtonAddStudent.TabIndex = 1
        Me.ButtonAddStudent.Text = "Add the Student"
        Me.ButtonAddStudent.UseVisualStyleBackColor = False
        '
        'TextAddStudent
        '
        Me.TextAddStudent.Location = New System.Drawing.Point(20, 119)
        Me.TextAddStudent.Name = "TextAddStudent"
        Me.TextAddStudent.Size = New System.Drawing.Size(122, 24)
        Me.TextAddStudent.TabIndex = 0
        '
        'DeleteStudent
        '
        Me.DeleteStudent.BackColor = System.Drawing.Color.Black
        Me.DeleteStudent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteStudent.ForeColor = System.Drawing.Color.Yellow
        Me.DeleteStudent.Location = New System.Drawing.Point(457, 271)
        Me.DeleteStudent.Name = "DeleteStudent"
        Me.DeleteStudent.Size = New System.Drawing.Size(162, 79)
        Me.DeleteStudent.TabIndex = 1
        Me.DeleteStudent.Text = "Delete Student"
        Me.DeleteStudent.UseVisualStyleBackColor = False
        '
        'studentlist
        '
        Me.studentlist.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.studentlist.FormattingEnabled = True
        Me.studentlist.ItemHeight = 20
        Me.studentlist.Location = New System.Drawing.Point(51, 138)
        Me.studentlist.Name = "studentlist"
        Me.studentlist.Size = New System.Drawing.Size(331, 284)
        Me.studentlist.Sorted = True
        Me.studentlist.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.ButtonScanMainMenu)
        Me.TabPage2.Controls.Add(Me.LabelStudentScan)
        Me.TabPage2.Controls.Add(Me.ButtonSaveScan)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 27)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(746, 493)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Scan Settings"
        '
        'ButtonScanMainMenu
        '
        Me.ButtonScanMainMenu.BackColor = System.Drawing.Color.Thistle
        Me.ButtonScanMainMenu.Location = New System.Drawing.Point(383, 430)
        Me.ButtonScanMainMenu.Name = "ButtonScanMainMenu"
        Me.ButtonScanMainMenu.Size = New System.Drawing.Size(202, 32)
        Me.ButtonScanMainMenu.TabIndex = 3
        Me.ButtonScanMainMenu.Text = "Main Menu"
        Me.ButtonScanMainMenu.UseVisualStyleBackColor = False
        '
        'LabelStudentScan
        '
        Me.LabelStudentScan.Location = New System.Drawing.Point(63, 24)
        Me.LabelStudentScan.Name = "LabelStudentScan"
        Me.LabelStudentScan.Size = New System.Drawing.Size(622, 18)
        Me.LabelStudentScan.TabIndex = 2
        Me.LabelStudentScan.Text = "?"
        Me.LabelStudentScan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonSaveScan
        '
        Me.ButtonSaveScan.BackColor = System.Drawing.Color.PaleGreen
        Me.ButtonSaveScan.Location = New System.Drawing.Point(165, 430)
        Me.ButtonSaveScan.Name = "ButtonSaveScan"
        Me.ButtonSaveScan.Size = New System.Drawing.Size(196, 33)
        Me.ButtonSaveScan.TabIndex = 1
        Me.ButtonSaveScan.Text = "Save Changes"
        Me.ButtonSaveScan.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.TrackBar1)
        Me.GroupBox2.Controls.Add(Me.RadioScanStep)
        Me.GroupBox2.Controls.Add(Me.RadioScanTimed)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(63, 73)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(622, 340)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Scan Settings"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(364, 196)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(62, 16)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Seconds"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(89, 212)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(174, 53)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Slide the bar on the right to set the scan interval "
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(278, 260)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(298, 16)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "1        2        3        4        5        6        7        8        9       10"
        '
        'TrackBar1
        '
        Me.TrackBar1.BackColor = System.Drawing.Color.LightGray
        Me.TrackBar1.Location = New System.Drawing.Point(269, 212)
        Me.TrackBar1.Minimum = 1
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(307, 45)
        Me.TrackBar1.TabIndex = 2
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar1.Value = 1
        '
        'RadioScanStep
        '
        Me.RadioScanStep.AutoSize = True
        Me.RadioScanStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioScanStep.Location = New System.Drawing.Point(51, 49)
        Me.RadioScanStep.Name = "RadioScanStep"
        Me.RadioScanStep.Size = New System.Drawing.Size(548, 20)
        Me.RadioScanStep.TabIndex = 1
        Me.RadioScanStep.TabStop = True
        Me.RadioScanStep.Text = "Step Scanning (2 Switches)      <Space> Key Steps,  < Enter> Key or Mouse Click " & _
            " Selects"
        Me.RadioScanStep.UseVisualStyleBackColor = True
        '
        'RadioScanTimed
        '
        Me.RadioScanTimed.AutoSize = True
        Me.RadioScanTimed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioScanTimed.Location = New System.Drawing.Point(51, 156)
        Me.RadioScanTimed.Name = "RadioScanTimed"
        Me.RadioScanTimed.Size = New System.Drawing.Size(417, 20)
        Me.RadioScanTimed.TabIndex = 0
        Me.RadioScanTimed.TabStop = True
        Me.RadioScanTimed.Text = "Timed Scanning (1 Switch)        <Enter> Key or Mouse Click Selects"
        Me.RadioScanTimed.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.ButtonSpeedMainMenu)
        Me.TabPage3.Controls.Add(Me.LabelStudentSpeed)
        Me.TabPage3.Controls.Add(Me.ButtonSaveSpeed)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 27)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(746, 493)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Animation Speed"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 450)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 18)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Label3"
        Me.Label3.Visible = False
        '
        'ButtonSpeedMainMenu
        '
        Me.ButtonSpeedMainMenu.BackColor = System.Drawing.Color.Thistle
        Me.ButtonSpeedMainMenu.Location = New System.Drawing.Point(387, 446)
        Me.ButtonSpeedMainMenu.Name = "ButtonSpeedMainMenu"
        Me.ButtonSpeedMainMenu.Size = New System.Drawing.Size(225, 35)
        Me.ButtonSpeedMainMenu.TabIndex = 14
        Me.ButtonSpeedMainMenu.Text = "Main Menu"
        Me.ButtonSpeedMainMenu.UseVisualStyleBackColor = False
        '
        'LabelStudentSpeed
        '
        Me.LabelStudentSpeed.Location = New System.Drawing.Point(33, 12)
        Me.LabelStudentSpeed.Name = "LabelStudentSpeed"
        Me.LabelStudentSpeed.Size = New System.Drawing.Size(681, 18)
        Me.LabelStudentSpeed.TabIndex = 13
        Me.LabelStudentSpeed.Text = "?"
        Me.LabelStudentSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonSaveSpeed
        '
        Me.ButtonSaveSpeed.BackColor = System.Drawing.Color.PaleGreen
        Me.ButtonSaveSpeed.Location = New System.Drawing.Point(130, 446)
        Me.ButtonSaveSpeed.Name = "ButtonSaveSpeed"
        Me.ButtonSaveSpeed.Size = New System.Drawing.Size(205, 35)
        Me.ButtonSaveSpeed.TabIndex = 12
        Me.ButtonSaveSpeed.Text = "Save Changes"
        Me.ButtonSaveSpeed.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Black
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.PicHandSpeed)
        Me.GroupBox1.Location = New System.Drawing.Point(33, 33)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(681, 397)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.SkyBlue
        Me.Button3.Location = New System.Drawing.Point(450, 312)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(118, 46)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "Go Slower"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.SkyBlue
        Me.Button2.Location = New System.Drawing.Point(283, 312)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(132, 46)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Go Faster"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SkyBlue
        Me.Button1.Location = New System.Drawing.Point(121, 311)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(129, 47)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Show Speed"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'PicHandSpeed
        '
        Me.PicHandSpeed.Image = My.Resources.Resources.hand_1
        Me.PicHandSpeed.Location = New System.Drawing.Point(62, 26)
        Me.PicHandSpeed.Name = "PicHandSpeed"
        Me.PicHandSpeed.Size = New System.Drawing.Size(250, 255)
        Me.PicHandSpeed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicHandSpeed.TabIndex = 1
        Me.PicHandSpeed.TabStop = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Button8)
        Me.TabPage4.Controls.Add(Me.LabDataStudentName)
        Me.TabPage4.Controls.Add(Me.Button7)
        Me.TabPage4.Controls.Add(Me.Button6)
        Me.TabPage4.Location = New System.Drawing.Point(4, 27)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(746, 493)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "View Student Data"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.Thistle
        Me.Button8.Location = New System.Drawing.Point(281, 397)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(171, 31)
        Me.Button8.TabIndex = 3
        Me.Button8.Text = "Main Menu"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'LabDataStudentName
        '
        Me.LabDataStudentName.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabDataStudentName.Location = New System.Drawing.Point(173, 41)
        Me.LabDataStudentName.Name = "LabDataStudentName"
        Me.LabDataStudentName.Size = New System.Drawing.Size(389, 55)
        Me.LabDataStudentName.TabIndex = 2
        Me.LabDataStudentName.Text = "Label14"
        Me.LabDataStudentName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.SkyBlue
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Location = New System.Drawing.Point(212, 262)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(307, 83)
        Me.Button7.TabIndex = 1
        Me.Button7.Text = "View the data in text format"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.SkyBlue
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Location = New System.Drawing.Point(212, 149)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(307, 83)
        Me.Button6.TabIndex = 0
        Me.Button6.Text = "View the data in spreadsheet format"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'PanelOptions
        '
        Me.PanelOptions.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PanelOptions.Controls.Add(Me.TabControl1)
        Me.PanelOptions.Location = New System.Drawing.Point(31, 21)
        Me.PanelOptions.Name = "PanelOptions"
        Me.PanelOptions.Size = New System.Drawing.Size(849, 592)
        Me.PanelOptions.TabIndex = 21
        Me.PanelOptions.Visible = False
        '
        'FrameLogon
        '
        Me.FrameLogon.BackColor = System.Drawing.Color.SteelBlue
        Me.FrameLogon.Controls.Add(Me.ButtonUncheckAll)
        Me.FrameLogon.Controls.Add(Me.ButtonCheckAll)
        Me.FrameLogon.Controls.Add(Me.Label2)
        Me.FrameLogon.Controls.Add(Me.Button4)
        Me.FrameLogon.Controls.Add(Me.ButtonStartActivities)
        Me.FrameLogon.Controls.Add(Me.CheckActivity)
        Me.FrameLogon.Controls.Add(Me.Label1)
        Me.FrameLogon.Controls.Add(Me.LabelLogonScanType)
        Me.FrameLogon.Controls.Add(Me.ListLogon)
        Me.FrameLogon.Location = New System.Drawing.Point(191, 12)
        Me.FrameLogon.Name = "FrameLogon"
        Me.FrameLogon.Size = New System.Drawing.Size(830, 613)
        Me.FrameLogon.TabIndex = 22
        Me.FrameLogon.TabStop = False
        Me.FrameLogon.Visible = False
        '
        'ButtonUncheckAll
        '
        Me.ButtonUncheckAll.BackColor = System.Drawing.Color.Transparent
        Me.ButtonUncheckAll.Location = New System.Drawing.Point(653, 38)
        Me.ButtonUncheckAll.Name = "ButtonUncheckAll"
        Me.ButtonUncheckAll.Size = New System.Drawing.Size(139, 22)
        Me.ButtonUncheckAll.TabIndex = 8
        Me.ButtonUncheckAll.Text = "Uncheck All"
        Me.ButtonUncheckAll.UseVisualStyleBackColor = False
        '
        'ButtonCheckAll
        '
        Me.ButtonCheckAll.BackColor = System.Drawing.Color.Transparent
        Me.ButtonCheckAll.Location = New System.Drawing.Point(371, 38)
        Me.ButtonCheckAll.Name = "ButtonCheckAll"
        Me.ButtonCheckAll.Size = New System.Drawing.Size(139, 22)
        Me.ButtonCheckAll.TabIndex = 7
        Me.ButtonCheckAll.Text = "Check All"
        Me.ButtonCheckAll.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(540, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 25)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Activities"
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Transparent
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(676, 545)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(116, 40)
        Me.Button4.TabIndex = 5
        Me.Button4.Text = "Main Menu"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'ButtonStartActivities
        '
        Me.ButtonStartActivities.BackColor = System.Drawing.Color.Transparent
        Me.ButtonStartActivities.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonStartActivities.Location = New System.Drawing.Point(371, 544)
        Me.ButtonStartActivities.Name = "ButtonStartActivities"
        Me.ButtonStartActivities.Size = New System.Drawing.Size(203, 40)
        Me.ButtonStartActivities.TabIndex = 4
        Me.ButtonStartActivities.Text = "Start Activities"
        Me.ButtonStartActivities.UseVisualStyleBackColor = False
        '
        'CheckActivity
        '
        Me.CheckActivity.CheckOnClick = True
        Me.CheckActivity.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckActivity.ForeColor = System.Drawing.Color.Maroon
        Me.CheckActivity.FormattingEnabled = True
        Me.CheckActivity.Location = New System.Drawing.Point(371, 80)
        Me.CheckActivity.Name = "CheckActivity"
        Me.CheckActivity.Size = New System.Drawing.Size(421, 436)
        Me.CheckActivity.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(94, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 25)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Student Login"
        '
        'LabelLogonScanType
        '
        Me.LabelLogonScanType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.LabelLogonScanType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLogonScanType.ForeColor = System.Drawing.Color.White
        Me.LabelLogonScanType.Location = New System.Drawing.Point(29, 418)
        Me.LabelLogonScanType.Name = "LabelLogonScanType"
        Me.LabelLogonScanType.Size = New System.Drawing.Size(276, 167)
        Me.LabelLogonScanType.TabIndex = 1
        Me.LabelLogonScanType.Text = "Scan Type"
        '
        'ListLogon
        '
        Me.ListLogon.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListLogon.FormattingEnabled = True
        Me.ListLogon.ItemHeight = 18
        Me.ListLogon.Location = New System.Drawing.Point(29, 77)
        Me.ListLogon.Name = "ListLogon"
        Me.ListLogon.Size = New System.Drawing.Size(278, 328)
        Me.ListLogon.TabIndex = 0
        '
        'Timer_Hand
        '
        Me.Timer_Hand.Interval = 15
        '
        'LabelInfo
        '
        Me.LabelInfo.BackColor = System.Drawing.Color.DarkGray
        Me.LabelInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInfo.Location = New System.Drawing.Point(38, 664)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(81, 24)
        Me.LabelInfo.TabIndex = 23
        Me.LabelInfo.Text = "Label4"
        Me.LabelInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelInfo.Visible = False
        '
        'LabelExitLink
        '
        Me.LabelExitLink.AutoSize = True
        Me.LabelExitLink.BackColor = System.Drawing.Color.Maroon
        Me.LabelExitLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelExitLink.Location = New System.Drawing.Point(1182, 623)
        Me.LabelExitLink.Name = "LabelExitLink"
        Me.LabelExitLink.Size = New System.Drawing.Size(49, 16)
        Me.LabelExitLink.TabIndex = 24
        Me.LabelExitLink.Text = "Label4"
        Me.LabelExitLink.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelExitLink.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1301, 703)
        Me.Controls.Add(Me.LabelExitLink)
        Me.Controls.Add(Me.FrameLogon)
        Me.Controls.Add(Me.PanelOptions)
        Me.Controls.Add(Me.PanelLogo)
        Me.Controls.Add(Me.LabelInfo)
        Me.Controls.Add(Me.FrameActivity)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Form1"
        Me.Text = "Virtual Motor Skills"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.FrameActivity.ResumeLayout(False)
        Me.FrameActivity.PerformLayout()
        CType(Me.PicReward, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBack2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBack1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graphic9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graphic8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graphic7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graphic6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graphic5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graphic4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graphic3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graphic2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Graphic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLogo.ResumeLayout(False)
        Me.PanelLogo.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicUserGuide, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PicHandSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.PanelOptions.ResumeLayout(False)
        Me.FrameLogon.ResumeLayout(False)
        Me.FrameLogon.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
