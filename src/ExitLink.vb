''' <summary>
''' The exit link shown while activities run; a double click on it ends the run like Esc.
''' </summary>
Module ExitLink
    Public Sub ShowExitLink()
        Form1.LabelExitLink.Text = "Exit"
        Form1.LabelExitLink.BringToFront()
        Form1.LabelExitLink.Visible = True
    End Sub

    Public Sub HideExitLink()
        Form1.LabelExitLink.Visible = False
    End Sub
End Module
