Imports System.Media

''' <summary>
''' Plays the alert sounds: a WAV embedded in this program (by its file name) or one on disk.
''' </summary>
Public Class Sound

    Public Shared Sub PlayWaveResource(ByVal szResourceName As String, ByVal bAsync As Boolean)
        Dim theStream As IO.Stream = GetType(Sound).Assembly.GetManifestResourceStream(GetType(Sound), szResourceName)
        If theStream Is Nothing Then Return
        Play(New SoundPlayer(theStream), bAsync)
    End Sub

    Public Shared Sub PlayWaveFile(ByVal szFilename As String, ByVal bAsync As Boolean)
        Play(New SoundPlayer(szFilename), bAsync)
    End Sub

    Private Shared Sub Play(ByVal thePlayer As SoundPlayer, ByVal bAsync As Boolean)
        If bAsync Then
            thePlayer.Play()
        Else
            thePlayer.PlaySync()
        End If
    End Sub

End Class
