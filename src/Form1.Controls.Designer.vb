Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents FrameActivity As System.Windows.Forms.GroupBox
    Friend WithEvents picBack1 As System.Windows.Forms.PictureBox
    Friend WithEvents picHand As System.Windows.Forms.PictureBox
    Friend WithEvents Graphic9 As System.Windows.Forms.PictureBox
    Friend WithEvents Graphic8 As System.Windows.Forms.PictureBox
    Friend WithEvents Graphic7 As System.Windows.Forms.PictureBox
    Friend WithEvents Graphic6 As System.Windows.Forms.PictureBox
    Friend WithEvents Graphic5 As System.Windows.Forms.PictureBox
    Friend WithEvents Graphic4 As System.Windows.Forms.PictureBox
    Friend WithEvents Graphic3 As System.Windows.Forms.PictureBox
    Friend WithEvents Graphic2 As System.Windows.Forms.PictureBox
    Friend WithEvents Graphic1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelActivity As System.Windows.Forms.Label
    Friend WithEvents PanelLogo As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PicStart As System.Windows.Forms.PictureBox
    Friend WithEvents PicUserGuide As System.Windows.Forms.PictureBox
    Friend WithEvents PicOptions As System.Windows.Forms.PictureBox
    Friend WithEvents PicLogo As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ButtonSelectMainMenu As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ButtonAddStudent As System.Windows.Forms.Button
    Friend WithEvents TextAddStudent As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents DeleteStudent As System.Windows.Forms.Button
    Friend WithEvents studentlist As System.Windows.Forms.ListBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ButtonScanMainMenu As System.Windows.Forms.Button
    Friend WithEvents LabelStudentScan As System.Windows.Forms.Label
    Friend WithEvents ButtonSaveScan As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents RadioScanStep As System.Windows.Forms.RadioButton
    Friend WithEvents RadioScanTimed As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ButtonSpeedMainMenu As System.Windows.Forms.Button
    Friend WithEvents LabelStudentSpeed As System.Windows.Forms.Label
    Friend WithEvents ButtonSaveSpeed As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button

End Class
