Imports ElraVan.FolderMonitor.Log

''' <summary>
''' Lets the user pick a folder, adds a monitor for it and saves.
''' </summary>
Public Class AddFolderCommand

    Private mMonitoring As Monitoring
    Private mNotifier As INotifier
    Private mDisplayStatus As IDisplayStatus
    Private mLogger As ILogger

    Public Sub New(ByVal pMonitoring As Monitoring, ByVal pNotifier As INotifier, ByVal pDisplayStatus As IDisplayStatus, ByVal pLogger As ILogger)
        mMonitoring = pMonitoring
        mNotifier = pNotifier
        mDisplayStatus = pDisplayStatus
        mLogger = pLogger
    End Sub

    ''' <summary>
    ''' Nothing is added or saved when the dialog is cancelled. On OK the chosen path goes to
    ''' AddMonitorCommand, which adds the monitor and activates it if the folder exists. The save
    ''' comes after that, so the written file already holds the new monitor. The dialog is disposed
    ''' only after both commands have run.
    ''' </summary>
    Public Sub Execute()
        Using vDialog As New FolderBrowserDialog
            If vDialog.ShowDialog() <> DialogResult.OK Then
                Return
            End If

            Dim vAddMonitorCommand As New AddMonitorCommand(vDialog.SelectedPath, mMonitoring, mNotifier, mDisplayStatus, mLogger)
            vAddMonitorCommand.Execute()

            Dim vSaveCommand As New SaveCommand(mMonitoring, mNotifier, mDisplayStatus, mLogger)
            vSaveCommand.Execute()
        End Using
    End Sub

End Class
