Module SoundMod

    ''' <summary>
    ''' Plays the voice read-out WAV files, one at a time and in the order asked for.
    ''' </summary>
    Public Class SoundClass
        Public Sub PlaySoundFile(ByVal path As String)
            Using player As New System.Media.SoundPlayer(path)
                player.PlaySync()
            End Using
        End Sub
    End Class

End Module
