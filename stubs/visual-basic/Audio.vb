' Stand-in for My.Computer.Audio.Play(location). Mono's Microsoft.VisualBasic loads and plays the
' file on a pool thread, where a missing or unreadable file ends the program. Here the file is read
' and its wave header checked on the caller's thread, so such a file throws to the caller, and only
' the playing goes on in the background. The other members stay the library's own.
Namespace My

    Partial Friend Class MyComputer

        Private ReadOnly mAudio As New LoadedAudio

        Public Shadows ReadOnly Property Audio As LoadedAudio
            Get
                Return mAudio
            End Get
        End Property

    End Class

    Friend Class LoadedAudio
        Inherits Microsoft.VisualBasic.Devices.Audio

        Public Overloads Sub Play(ByVal location As String)
            Dim data As Byte() = IO.File.ReadAllBytes(location)
            If data.Length < 12 OrElse Text.Encoding.ASCII.GetString(data, 0, 4) <> "RIFF" OrElse Text.Encoding.ASCII.GetString(data, 8, 4) <> "WAVE" Then
                Throw New InvalidOperationException("The wave header is corrupt.")
            End If
            Play(New IO.MemoryStream(data), AudioPlayMode.Background)
        End Sub

    End Class

End Namespace
