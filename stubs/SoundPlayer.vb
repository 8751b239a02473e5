' Stands in for the sound card, and for System.Media.SoundPlayer where it drives one, on machines
' that are not Windows (vm.vbproj compiles this file only there; on Windows the real class plays).
' Under Mono the real class plays Play() on a pool thread that shares the player's buffers and
' ALSA handle with the next Load or PlaySync on the form's thread, which ends the process, and
' with no sound card its PlaySync never returns. This one reads and checks each .wav as the real
' one does and plays it silently: PlaySync waits for the sound's length, the others return at once.
Namespace Global.System.Media
    Public Class SoundPlayer
        Private length As TimeSpan

        Public Property SoundLocation As String

        Public Sub Load()
            Dim data = IO.File.ReadAllBytes(SoundLocation)
            If data.Length < 44 OrElse Text.Encoding.ASCII.GetString(data, 0, 4) <> "RIFF" OrElse Text.Encoding.ASCII.GetString(data, 8, 4) <> "WAVE" Then
                Throw New InvalidOperationException("The file located at " & SoundLocation & " is not a valid wave file.")
            End If
            length = TimeSpan.FromSeconds((data.Length - 44) / Math.Max(BitConverter.ToInt32(data, 28), 1))
        End Sub

        Public Sub Play()
            Load()
        End Sub

        Public Sub PlayLooping()
            Load()
        End Sub

        Public Sub PlaySync()
            Load()
            Threading.Thread.Sleep(length)
        End Sub

        Public Sub [Stop]()
        End Sub
    End Class
End Namespace
