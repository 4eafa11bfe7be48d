Imports ElraVan.FolderMonitor.Log

''' <summary>
''' Writes the monitors and settings to FolderMonitor.xml.
''' </summary>
Public Class SaveCommand

    Private mMonitoring As Monitoring
    Private mNotifier As INotifier
    Private mDisplayStatus As IDisplayStatus
    Private mLogger As ILogger

    ''' <summary>
    ''' The notifier, display status and logger are only handed on to the repository.
    ''' </summary>
    Public Sub New(ByVal pMonitoring As Monitoring, ByVal pNotifier As INotifier, ByVal pDisplayStatus As IDisplayStatus, ByVal pLogger As ILogger)
        mMonitoring = pMonitoring
        mNotifier = pNotifier
        mDisplayStatus = pDisplayStatus
        mLogger = pLogger
    End Sub

    ''' <summary>
    ''' A new repository is made on each call and saves the whole Monitoring, every monitor and the
    ''' settings, not just what changed.
    ''' </summary>
    Public Sub Execute()
        Dim vRepository As New MonitoringXMLRepository(mNotifier, mDisplayStatus, mLogger)
        vRepository.Save(mMonitoring)
    End Sub

End Class
