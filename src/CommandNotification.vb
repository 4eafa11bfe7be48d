Imports ElraVan.FolderMonitor.Log
Imports ElraVan.Common

Public Class CommandNotification
    Implements ICommandNotifier

    Private mSettings As Settings
    Private mLogger As ILogger

    Private mLastEvent As EventInformation

    Public Sub New(pSettings As Settings, pLogger As ILogger)
        mSettings = pSettings
        mLogger = pLogger
    End Sub

    Public Sub DispayEvent(p_EventInformation As EventInformation) Implements INotifier.DispayEvent
        Try
            ' A blank or whitespace-only Command turns this notifier off without logging.
            If String.IsNullOrEmpty(mSettings.Command.Trim()) Then
                Return
            End If

            If p_EventInformation Is Nothing Then
                Return
            End If

            ' The event is recorded before formatting, so it is kept even if the command later
            ' fails.
            mLastEvent = p_EventInformation

            Dim e As EventInformation = p_EventInformation
            ' Placeholders {0} to {4} in both Command and Argument take Path, File, File2,
            ' TimeStamp and Action; a Command of "run {1}" with File "a.txt" gives "run a.txt".
            Dim command As String = String.Format(mSettings.Command, e.Path, e.File, e.File2, e.TimeStamp, e.Action)
            Dim commandParameters As String = String.Format(mSettings.Argument, e.Path, e.File, e.File2, e.TimeStamp, e.Action)

            ' A return of -1 from StartProcess counts as failure and is logged, not thrown.
            If ProcessUtilities.StartProcess(command, commandParameters) = -1 Then
                mLogger.Log(String.Format("Command '{0} {1}' failed", command, commandParameters))
            End If

        Catch ex As Exception
            mLogger.Log(String.Format("{0}.{1}: {2}", [GetType]().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

End Class
