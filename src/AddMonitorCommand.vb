Imports ElraVan.FolderMonitor.Log

''' <summary>
''' Adds a monitor for one folder and activates it when the folder is valid; saves nothing.
''' </summary>
Public Class AddMonitorCommand

    Private mPath As String
    Private mMonitoring As Monitoring
    Private mNotifier As INotifier
    Private mDisplayStatus As IDisplayStatus
    Private mLogger As ILogger

    Public Sub New(ByVal pPath As String, ByVal pMonitoring As Monitoring, ByVal pNotifier As INotifier, ByVal pDisplayStatus As IDisplayStatus, ByVal pLogger As ILogger)
        mPath = pPath
        mMonitoring = pMonitoring
        mNotifier = pNotifier
        mDisplayStatus = pDisplayStatus
        mLogger = pLogger
    End Sub

    Public Sub Execute()
        Dim vMonitor As IMonitor = New FolderMonitor(mNotifier, mDisplayStatus, mLogger, mPath, mMonitoring.Settings)
        mMonitoring.Monitors.Add(vMonitor)
        If vMonitor.Validate() Then
            vMonitor.Activate()
        End If
    End Sub

End Class
