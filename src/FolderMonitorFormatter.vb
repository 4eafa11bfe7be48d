''' <summary>
''' Created by frmMain.SyncMonitors; the list shows each monitor's own information.
''' </summary>
Public Class FolderMonitorFormatter
End Class
