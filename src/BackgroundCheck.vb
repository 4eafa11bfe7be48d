Imports ElraVan.FolderMonitor.Log

''' <summary>
''' Until the application closes, activates every monitor whose folder has become valid and
''' deactivates every one whose folder has gone. The first pass waits one interval, so the main
''' form's window exists before a status change reaches it.
''' </summary>
Public Class BackgroundCheck

    Private Const cMillisecondsBetweenChecks As Integer = 3000

    Private mMain As Main
    Private mMonitoring As Monitoring
    Private mLogger As ILogger

    Public Sub New(ByVal pMain As Main, ByVal pMonitoring As Monitoring, ByVal pLogger As ILogger)
        mMain = pMain
        mMonitoring = pMonitoring
        mLogger = pLogger

        Dim vThread As New Threading.Thread(AddressOf CheckMonitors)
        vThread.IsBackground = True
        vThread.Name = "BackgroundCheck"
        vThread.Start()
    End Sub

    Private Sub CheckMonitors()
        Do
            Threading.Thread.Sleep(cMillisecondsBetweenChecks)
            If mMain.AppClosing Then
                Return
            End If

            Try
                For Each vMonitor As IMonitor In New List(Of IMonitor)(mMonitoring.Monitors)
                    Dim vValid As Boolean = vMonitor.Validate()
                    If vValid AndAlso Not vMonitor.IsActive Then
                        vMonitor.Activate()
                        mLogger.Log(String.Format("Activated {0}", vMonitor.GetMonitorInformation))
                    ElseIf Not vValid AndAlso vMonitor.IsActive Then
                        vMonitor.Deactivate()
                        mLogger.Log(String.Format("Deactivated {0}", vMonitor.GetMonitorInformation))
                    End If
                Next
            Catch ex As Exception
                mLogger.Log(String.Format("{0}.{1}: {2}", [GetType]().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
            End Try
        Loop
    End Sub

End Class
