' Stand-in for cerun402.Sound (the device's wave player): plays a wave file of this machine.
Namespace cerun402

    Public Class Sound

        ''' <summary>
        ''' Plays the wave file when it exists; a missing file plays nothing.
        ''' </summary>
        Public Sub Play(ByVal file As String)
            If Not System.IO.File.Exists(file) Then Return
            Dim player As New System.Media.SoundPlayer(file)
            player.Play()
        End Sub

    End Class

End Namespace
