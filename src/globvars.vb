''' <summary>
''' Values shared by every part of the program.
''' </summary>
Module globvars
    ''' <summary>
    ''' The folder that holds vm.exe and its data files, ending with the directory separator.
    ''' </summary>
    Public appPath As String
    ''' <summary>
    ''' The login and scan settings line shown on LabelInfo while activities run.
    ''' </summary>
    Public settingInfo As String
    Public Reward_JPG_Number As Integer
    Public Reward_WAVE_Number As Integer

    Sub Main()
        Application.EnableVisualStyles()
        Application.Run(My.Forms.Form1)
    End Sub
End Module
