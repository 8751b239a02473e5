''' <summary>
''' The switch presses: the keyboard side is in Form1.KeysAndHelpers.vb, the mouse side in
''' Form1.TeacherAndLogon.vb and Form1.MouseAndTypes.vb. A press counts once until its key or
''' button is released.
''' </summary>
Module Keystrokes
    Public up_clicked As Boolean = True
    Public up_pressed As Boolean = True
    Public pressed_enter As Boolean
    Public pressed_esc As Boolean
    Public pressed_space As Boolean
End Module
