''' <summary>
''' The switch presses: the keyboard side is in Form1.17.vb, the mouse side in Form1.15.vb and
''' Form1.16.vb. A press counts once until its key or button is released.
''' </summary>
Module Keystrokes
    Public up_clicked As Boolean = True
    Public up_pressed As Boolean = True
    Public pressed_enter As Boolean
    Public pressed_esc As Boolean
    Public pressed_space As Boolean
End Module
