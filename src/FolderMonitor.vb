Imports ElraVan.FolderMonitor.Log

''' <summary>
''' Watches one folder and hands each file created, changed, renamed or deleted to the notifier,
''' as far as the shared Settings ask for that kind of event.
''' </summary>
Public Class FolderMonitor
    Implements IMonitor

    Private mNotifier As INotifier
    Private mDisplayStatus As IDisplayStatus
    Private mLogger As ILogger
    Private mPath As String
    ''' <summary>
    ''' The same Settings object is read on every event, so a change to the kinds or the time-out
    ''' applies to the next event without reactivating.
    ''' </summary>
    Private mSettings As Settings

    ''' <summary>
    ''' Nothing exactly while inactive; IsActive is derived from it.
    ''' </summary>
    Private mWatcher As IO.FileSystemWatcher
    ' Time of the last event reported per file, for Settings.EventTimeOut.
    Private mLastEvents As New Dictionary(Of String, Date)

    Public Sub New(ByVal pNotifier As INotifier, ByVal pDisplayStatus As IDisplayStatus, ByVal pLogger As ILogger, ByVal pPath As String, ByVal pSettings As Settings)
        mNotifier = pNotifier
        mDisplayStatus = pDisplayStatus
        mLogger = pLogger
        mPath = pPath
        mSettings = pSettings
    End Sub

    Public Function GetMonitorInformation() As String Implements IMonitor.GetMonitorInformation
        Return mPath
    End Function

    ''' <summary>
    ''' Only checks that the folder exists; the background check calls this every few seconds to
    ''' switch the monitor on or off.
    ''' </summary>
    Public Function Validate() As Boolean Implements IMonitor.Validate
        Return IO.Directory.Exists(mPath)
    End Function

    Public ReadOnly Property IsActive As Boolean Implements IMonitor.IsActive
        Get
            Return mWatcher IsNot Nothing
        End Get
    End Property

    Public Sub Activate() Implements IMonitor.Activate
        ' Returning early keeps a second watcher from being made, which would report each event
        ' twice.
        If IsActive Then
            Return
        End If
        mWatcher = New IO.FileSystemWatcher(mPath)
        AddHandler mWatcher.Created, AddressOf Watcher_Changed
        AddHandler mWatcher.Changed, AddressOf Watcher_Changed
        AddHandler mWatcher.Deleted, AddressOf Watcher_Changed
        AddHandler mWatcher.Renamed, AddressOf Watcher_Changed
        mWatcher.EnableRaisingEvents = True
        ' Sent after the watcher is set, so the display reads IsActive as True.
        mDisplayStatus.StatusChanged(Me)
    End Sub

    Public Sub Deactivate() Implements IMonitor.Deactivate
        If Not IsActive Then
            Return
        End If
        ' Dispose clears mWatcher first, so the status change that follows shows the monitor as
        ' inactive.
        Dispose()
        mDisplayStatus.StatusChanged(Me)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mWatcher IsNot Nothing Then
            mWatcher.Dispose()
            mWatcher = Nothing
        End If
    End Sub

    Private Sub Watcher_Changed(ByVal sender As Object, ByVal e As IO.FileSystemEventArgs)
        Try
            Dim vFile As String = e.Name
            Dim vNewName As String = String.Empty
            Dim vAction As String
            ' Case Else stands for Deleted, the only other kind wired to this handler.
            Select Case e.ChangeType
                Case IO.WatcherChangeTypes.Created
                    If Not mSettings.Created Then Return
                    vAction = "created"
                Case IO.WatcherChangeTypes.Changed
                    If Not mSettings.Changed Then Return
                    vAction = "modified"
                Case IO.WatcherChangeTypes.Renamed
                    If Not mSettings.Renamed Then Return
                    vAction = "renamed"
                    ' A rename is keyed and shown by its old name, with the new name as the second
                    ' file.
                    vFile = DirectCast(e, IO.RenamedEventArgs).OldName
                    vNewName = e.Name
                Case Else
                    If Not mSettings.Deleted Then Return
                    vAction = "deleted"
            End Select

            Dim vNow As Date = Now
            ' Watcher events arrive on thread-pool threads, so checking and updating the
            ' dictionary happen under one lock.
            SyncLock mLastEvents
                Dim vLast As Date
                ' The key is the file name alone, so all kinds share one time-out: with
                ' EventTimeOut 60, a change at 10:00:05 hides a delete of the same file at
                ' 10:00:30, while 0 lets every event through.
                If mLastEvents.TryGetValue(vFile, vLast) AndAlso vNow < vLast.AddSeconds(mSettings.EventTimeOut) Then
                    Return
                End If
                mLastEvents(vFile) = vNow
            End SyncLock

            ' The event carries the same time as the one recorded for the time-out.
            mNotifier.DispayEvent(New EventInformation(mPath, vFile, vNewName, vAction, vNow))
        Catch ex As Exception
            ' Errors are logged here rather than thrown back into the watcher's thread.
            mLogger.Log(String.Format("{0}.{1}: {2}", [GetType]().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

End Class
