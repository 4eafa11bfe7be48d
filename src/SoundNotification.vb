Imports ElraVan.FolderMonitor.Log

''' <summary>
''' Plays the sound chosen in the options, as their Test button does.
''' </summary>
Public Class SoundNotification
    Implements INotifier

    Private mSettings As Settings
    Private mLogger As ILogger

    Public Sub New(ByVal pSettings As Settings, ByVal pLogger As ILogger)
        mSettings = pSettings
        mLogger = pLogger
    End Sub

    Public Sub DispayEvent(ByVal p_EventInformation As EventInformation) Implements INotifier.DispayEvent
        Try
            Select Case mSettings.SoundType
                Case Settings.SoundTypes.cBeep
                    Beep()
                Case Settings.SoundTypes.cDefaultSystemSound
                    My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
                Case Settings.SoundTypes.cCustomSound
                    ' Played to the end on this thread, so a file that cannot be read fails in this
                    ' Try instead of on a thread of its own.
                    My.Computer.Audio.Play(mSettings.CustomSound, AudioPlayMode.WaitToComplete)
            End Select
        Catch ex As Exception
            mLogger.Log(String.Format("{0}.{1}: {2}", [GetType]().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

End Class
