' Wraps one reusable SoundPlayer that plays a sound file by path, swallowing every error so a
' missing or bad file gives silence instead of an exception.
Imports System.IO.Ports
Imports System.Media

Public Class ClsCDRSounds

    Private player As SoundPlayer

    Public Sub New()
        Try
            InitializeSound()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub InitializeSound()
        Try
            player = New SoundPlayer()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' SoundPlayer.Play runs playback on a new thread, so this returns without waiting for the
    ''' sound to end.
    ''' </summary>
    Public Sub PlaySound(pstrPathFile As String)
        Try
            player.SoundLocation = pstrPathFile
            player.Play()
        Catch ex As Exception

        End Try

    End Sub

End Class
