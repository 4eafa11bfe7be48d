Imports ElraVan.FolderMonitor.Log

''' <summary>
''' Shows the last event. Events come from worker threads, so they are shown on the UI thread,
''' which needs the window handle that frmMain_Load creates.
''' </summary>
Public Class frmDisplayNotification
    Implements IVisualNotifier

    Private mLogger As ILogger
    Private mLastEvent As EventInformation

    Public Sub New(ByVal pLogger As ILogger)
        InitializeComponent()
        mLogger = pLogger
    End Sub

    Public Sub DispayEvent(ByVal p_EventInformation As EventInformation) Implements INotifier.DispayEvent
        Try
            mLastEvent = p_EventInformation
            BeginInvoke(New MethodInvoker(AddressOf DisplayLastEvent))
        Catch ex As Exception
            mLogger.Log(String.Format("{0}.{1}: {2}", [GetType]().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    Public Sub DisplayLastEvent()
        Try
            Dim e As EventInformation = mLastEvent
            If e Is Nothing Then
                Return
            End If
            lblAction.Text = e.Action
            lblPath.Text = e.Path
            lblFile.Text = e.File
            lblFile2.Text = e.File2
            lblTimeStamp.Text = e.TimeStamp.ToString()
            Show()
            BringToFront()
        Catch ex As Exception
            mLogger.Log(String.Format("{0}.{1}: {2}", [GetType]().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Closing only hides the form, so the next event can show it again.
    ''' </summary>
    Private Sub frmDisplayNotification_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
