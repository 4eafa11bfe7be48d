Imports ElraVan.FolderMonitor.Log

Public Class CancelScreensaver
    Implements IVisualNotifier

    Private mSettings As Settings
    Private mLogger As ILogger

    Public Sub New(pSettings As Settings, pLogger As ILogger)
        mSettings = pSettings
        mLogger = pLogger
    End Sub

    Public Sub DispayEvent(p_EventInformation As EventInformation) Implements INotifier.DispayEvent
        Try
            ' The starting cursor position is saved so it can be restored after the two moves.
            Dim vPosition As Point = Cursor.Position
            Cursor.Position = New Point(0, 0)
            ' DoEvents lets pending messages be processed before the next move.
            Application.DoEvents()

            Dim vBounds As Rectangle = Screen.GetWorkingArea(New Point())
            ' Width - 1 and Height - 1 keep the point inside the area; a 1920 by 1040 area gives
            ' (1919, 1039).
            Cursor.Position = New Point(vBounds.Width - 1, vBounds.Height - 1)
            Application.DoEvents()
            Cursor.Position = vPosition

        Catch ex As System.Exception
            ' Errors are logged with type and method name and not rethrown.
            mLogger.Log(String.Format("{0}.{1}: {2}", [GetType]().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub
End Class
