''' <summary>
''' Main tray window: the constructor creates the logger, loads the monitor set from an XML
''' repository, hands four notifiers to a shared dispatcher and starts a background check, in that
''' order. The monitor list view is rebuilt from scratch by SyncMonitors after each add, remove,
''' activate or status change, and SyncMonitors moves to the UI thread with Invoke when needed.
''' Edits run through command objects sharing mMonitoring, the dispatcher, this form and the logger,
''' and are then saved with a SaveCommand. Closing only hides the form until StopMonitoring sets
''' mMain.AppClosing; ExitApp and a session-end message take that path.
''' </summary>
Public Class frmMain
    Implements IDisplayStatus

    Public Sub New(ByVal pMain As Main)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mMain = pMain

        ' The logger must exist before the first Log call below, because Log dereferences mLogger
        ' directly.
        mLogger = New Log.InfoLogger
        ' The dispatcher is created here but only receives its notifiers through Init further
        ' down, so the repository and monitors are handed a dispatcher that is not yet filled.
        mDispatchNotification = New DispatchNotification

        ' Cached so SyncMonitors can pass the same delegate to Invoke whenever it is called off
        ' the UI thread.
        _onSyncMonitors = New SyncMonitorsHandler(AddressOf SyncMonitorsDelegate)

        Log("------------------------------------------------------------------")
        Log(String.Format("Starting {0} V{1}", Application.ProductName, Application.ProductVersion))
        Log(".Net Framework Version: " & Environment.Version.ToString)
        Log("------------------------------------------------------------------")

        Log("Loading settings")

        ' This form is passed as the IDisplayStatus target, so monitors report changes back
        ' through StatusChanged.
        Dim vMonitoringXMLRepository As New MonitoringXMLRepository(mDispatchNotification, Me, mLogger)
        ' Loading has to come before the notifiers, since three of them are built from
        ' mMonitoring.Settings.
        mMonitoring = vMonitoringXMLRepository.GetAll()

        Log("Create notifiers")

        ' Kept in a field because frmMain_Load and the Display Last Event menu item use it later;
        ' the screensaver notifier is only reachable through the dispatcher.
        mVisualNotification = New frmDisplayNotification(mLogger)
        mSoundNotification = New SoundNotification(mMonitoring.Settings, mLogger)
        mCommandNotification = New CommandNotification(mMonitoring.Settings, mLogger)

        Dim vNotifiers As IList(Of INotifier) = New List(Of INotifier)
        vNotifiers.Add(mVisualNotification)
        vNotifiers.Add(mSoundNotification)
        vNotifiers.Add(mCommandNotification)
        vNotifiers.Add(New CancelScreensaver(mMonitoring.Settings, mLogger))
        mDispatchNotification.Init(vNotifiers)

        Log("Starting Background Check")

        ' Started last, after the dispatcher has its notifiers and the monitor set is loaded.
        mBackgroundCheck = New BackgroundCheck(mMain, mMonitoring, mLogger)

        Log("Init finished")

    End Sub

#Region " Constantes "

    ''' <summary>
    ''' Windows sends this message to ask whether the user session may end.
    ''' </summary>
    Private Const WM_QUERYENDSESSION As Int32 = &H11

#End Region

#Region " Declarations "
    Private mMain As Main
    Private mMonitoring As Monitoring

    Private mLogger As Log.InfoLogger
    Private mDispatchNotification As DispatchNotification
    Private mVisualNotification As frmDisplayNotification
    Private mSoundNotification As SoundNotification
    Private mCommandNotification As CommandNotification

    Private mBackgroundCheck As BackgroundCheck

    Private _onSyncMonitors As SyncMonitorsHandler

#End Region

#Region " Form Methods "

    ''' <summary>
    ''' On a session-end query the app exits before the message is passed on. ExitApp sets
    ''' AppClosing first, so the resulting FormClosing is not cancelled and the shutdown is not held
    ''' up by hide-to-tray.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_QUERYENDSESSION Then
            Log("Windows shutting down")
            ExitApp()
        End If
        MyBase.WndProc(m)
    End Sub

#End Region

#Region " Form Events "

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Dim versioncheck As New Common.VersionCheck
            ' The menu check mark mirrors the stored monthly update-check setting.
            mnuSysTrayCheckForUpdatesEveryMonth.Checked = versioncheck.GetMonthlyVersionCheck(False)

            ' Showing and then hiding at once leaves the notification form hidden but already
            ' created, ready for later notifications.
            mVisualNotification.Show()
            mVisualNotification.Hide()
            SyncMonitors()

            ' Startup tasks run on a background thread so the form load does not wait for them,
            ' and IsBackground keeps the thread from holding the process open at exit.
            Dim threadversioncheck As New Threading.Thread(AddressOf ThreadedStartupTasks)
            threadversioncheck.IsBackground = True
            threadversioncheck.Start()

        Catch ex As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    Private Sub ThreadedStartupTasks()
        Try
            Application.DoEvents()

            'Check Version()
            Dim vversioncheck As New Common.VersionCheck
            ' The scheduled version check runs on its own background thread.
            Dim threadversioncheck As New Threading.Thread(AddressOf vversioncheck.ScheduleCheckNewVersion)
            threadversioncheck.IsBackground = True
            threadversioncheck.Start()
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", GetType(frmMain).FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Unless AppClosing is set, the close is cancelled and the form is hidden, so the app keeps
    ''' running in the tray. Once AppClosing is set, monitoring is stopped instead.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not mMain.AppClosing Then
            e.Cancel = True
            Me.Hide()
        Else
            StopMonitoring()
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Minimizing hides the form to the tray; ShowMainForm restores it.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
        End If
    End Sub

    Private Sub frmMain_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Fires on both show and hide. The list is rebuilt on each change except while minimized.
        If Not Me.WindowState = FormWindowState.Minimized Then
            SyncMonitors()
        End If
    End Sub

    Private Sub iconNotify_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles iconNotify.MouseDoubleClick
        ShowMainForm()
    End Sub

    Private Sub lvwMonitors_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvwMonitors.MouseDoubleClick
        OpenSelectedMonitor()
    End Sub

    ''' <summary>
    ''' Each dropped path becomes an AddMonitorCommand, and one save follows all the adds. If an add
    ''' throws, the remaining paths and the save are skipped, but Finally still rebuilds the list
    ''' and resets the cursor.
    ''' </summary>
    Private Sub lvwMonitors_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwMonitors.DragDrop
        Try
            Me.Cursor = Cursors.WaitCursor

            ' A file drop delivers an array of full paths.
            Dim vFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

            Dim strFile As String
            For Each strFile In vFiles
                Dim vAddMonitorCommand As AddMonitorCommand = New AddMonitorCommand(strFile, mMonitoring, mDispatchNotification, Me, mLogger)
                vAddMonitorCommand.Execute()
            Next

            Dim vSaveCommand As New SaveCommand(mMonitoring, mDispatchNotification, Me, mLogger)
            vSaveCommand.Execute()
        Catch exp As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, exp.Message))
        Finally
            SyncMonitors()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub lvwMonitors_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwMonitors.DragEnter
        ' Only file drops get the Link effect; any other data keeps the default effect, so the
        ' drop is refused.
        If e.Data.GetData(DataFormats.FileDrop, False) IsNot Nothing Then
            e.Effect = DragDropEffects.Link
        End If
    End Sub

    Private Sub mnuSysTrayExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSysTrayExit.Click
        ExitApp()
    End Sub

    ''' <summary>
    ''' Logging comes before StopMonitoring because StopMonitoring disposes the logger. Any
    ''' exception during exit is ignored.
    ''' </summary>
    Private Sub ExitApp()
        Try
            Log("----------------")
            Log("Exit application")
            Log("----------------")
            StopMonitoring()
            Me.Close()
            mMain.ExitApp()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub StopMonitoring()
        Try
            ' Set before anything else so that a later Close is not turned back into hide-to-tray
            ' by FormClosing.
            mMain.AppClosing = True
            ' Hides the tray icon at once rather than leaving it until the process ends.
            Me.iconNotify.Visible = False

            mMonitoring.Dispose()
            mLogger.Dispose()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuSysTrayOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSysTrayOpen.Click
        ShowMainForm()
    End Sub

    Private Sub mnuSysTrayAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSysTrayAbout.Click
        Dim vAboutForm As New Common.frmAbout(Me)
        vAboutForm.ShowDialog()
    End Sub

    Private Sub mnuSysTrayCheckForUpdatesEveryMonth_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSysTrayCheckForUpdatesEveryMonth.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The check mark is flipped first, and its new state is the value stored.
            mnuSysTrayCheckForUpdatesEveryMonth.Checked = Not mnuSysTrayCheckForUpdatesEveryMonth.Checked

            Dim vVersioncheck As New Common.VersionCheck
            vVersioncheck.SetMonthlyVersionCheck(mnuSysTrayCheckForUpdatesEveryMonth.Checked)

        Catch exp As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, exp.Message))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub mnuSysTrayCheckForUpdatesNow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSysTrayCheckForUpdatesNow.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim vVersioncheck As New Common.VersionCheck
            ' Runs on the UI thread, so the form waits under the wait cursor until the check
            ' returns.
            vVersioncheck.CheckNewVersion()

        Catch exp As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, exp.Message))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub mnuSysTrayOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSysTrayOptions.Click
        ' The options dialog edits mMonitoring.Settings, and the settings are saved only when it
        ' returns OK.
        Dim vfrmOptions As New frmOptions(mMonitoring.Settings)
        If vfrmOptions.ShowDialog() = DialogResult.OK Then
            Dim vSaveCommand As New SaveCommand(mMonitoring, mDispatchNotification, Me, mLogger)
            vSaveCommand.Execute()
        End If
    End Sub

    Private Sub mnuSysTrayAddFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSysTrayAddFolder.Click
        AddFolder()
    End Sub

    Private Sub mnuSysTrayDisplayLastEvent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSysTrayDisplayLastEvent.Click
        mVisualNotification.DisplayLastEvent()
    End Sub

    Private Sub mnuMonitorsRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonitorsRemove.Click
        Try
            Dim vMonitor As IMonitor = GetSelectedMonitor()
            ' Exit Sub inside Try still runs the Finally block, so the list is rebuilt even when
            ' nothing was selected.
            If vMonitor Is Nothing Then
                Exit Sub
            End If

            mMonitoring.Remove(vMonitor)

            Dim vSaveCommand As New SaveCommand(mMonitoring, mDispatchNotification, Me, mLogger)
            vSaveCommand.Execute()

        Catch exp As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, exp.Message))
        Finally
            SyncMonitors()
        End Try
    End Sub

    Private Sub mnuMonitorsActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonitorsActivate.Click
        Try
            Dim vMonitor As IMonitor = GetSelectedMonitor()
            If vMonitor Is Nothing Then
                Exit Sub
            End If

            ' Only the monitor's state changes here; no SaveCommand is run.
            vMonitor.Activate()

        Catch exp As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, exp.Message))
        Finally
            SyncMonitors()
        End Try
    End Sub

    Private Sub mnuMonitorsDeactivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonitorsDeactivate.Click
        Try
            Dim vMonitor As IMonitor = GetSelectedMonitor()
            If vMonitor Is Nothing Then
                Exit Sub
            End If

            vMonitor.Deactivate()

        Catch exp As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, exp.Message))
        Finally
            SyncMonitors()
        End Try
    End Sub

    Private Sub mnuMonitorsRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonitorsRefresh.Click
        Try
            SyncMonitors()

        Catch exp As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, exp.Message))
        End Try
    End Sub

    Private Sub mnuMonitorsOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonitorsOpen.Click
        OpenSelectedMonitor()
    End Sub

    Private Sub OpenSelectedMonitor()
        Try
            Dim vMonitor As IMonitor = GetSelectedMonitor()
            If vMonitor Is Nothing Then
                Exit Sub
            End If

            ' The text passed is the same text shown in the File column.
            Common.ProcessUtilities.ShellDoc(vMonitor.GetMonitorInformation)
        Catch ex As Exception
            MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
        End Try
    End Sub

    Private Function GetSelectedMonitor() As IMonitor
        ' Only the first selected row counts when several are selected.
        If lvwMonitors.SelectedItems.Count = 0 Then
            Return Nothing
        End If

        ' The Tag was set to the monitor by AddListViewRow.
        Return CType(lvwMonitors.SelectedItems(0).Tag, IMonitor)
    End Function

    Private Sub mnuMonitorsAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMonitorsAddFolder.Click
        AddFolder()
    End Sub

#End Region

#Region " Monitors Methods "

    Private Sub SyncMonitors()
        Try
            ' Cross Threading problem, making sure we are on the right thread.
            If InvokeRequired Then
                Invoke(_onSyncMonitors)
            Else
                SyncMonitorsDelegate()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub SyncMonitorsDelegate()
        ' Guards against a call made before mMonitoring has been assigned.
        If mMonitoring IsNot Nothing Then
            SyncMonitors(mMonitoring.Monitors)
        End If
    End Sub

    Private Sub SyncMonitors(ByVal pMonitors As IList(Of IMonitor))
        Try
            ' A Nothing list leaves the current view untouched.
            If pMonitors Is Nothing Then
                Exit Sub
            End If

            ' Columns and rows are rebuilt on every sync, so the current selection is lost each
            ' time.
            InitListView(lvwMonitors)
            lvwMonitors.Items.Clear()

            Dim vMonitor As IMonitor
            For Each vMonitor In pMonitors
                AddListViewRow(lvwMonitors, vMonitor)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Function InitListView(ByVal p_lvw As ListView) As Boolean
        Dim vConFILE As New ColumnHeader, vConACTIVE As New ColumnHeader

        Try
            With p_lvw
                ' ListView.Clear removes columns as well as items, which is why both columns are
                ' added again on every call. The return value is not read by SyncMonitors.
                .Clear()
                .View = View.Details
                .FullRowSelect = True
                ' The headers are added first and given their text and width afterwards; since
                ' they are the same objects, the settings still show up in the view.
                .Columns.AddRange(New ColumnHeader() {vConFILE, vConACTIVE})
            End With

            With vConFILE
                .Text = "File"
                .Width = 200
            End With

            With vConACTIVE
                .Text = "Active"
                .Width = 70
            End With

            Return True
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
            Return False
        End Try
    End Function

    Private Function AddListViewRow(ByVal p_lvw As ListView, ByVal p_Monitor As IMonitor) As Boolean
        Dim vLv As ListViewItem

        Try
            ' Two cells: the monitor information and IsActive as "True" or "False".
            Dim vCols(1) As String
            vCols(0) = p_Monitor.GetMonitorInformation
            vCols(1) = p_Monitor.IsActive.ToString

            vLv = New ListViewItem(vCols)
            ' GetSelectedMonitor relies on this Tag to map a selected row back to its monitor.
            vLv.Tag = p_Monitor
            p_lvw.Items.Add(vLv)

            Return True
        Catch ex As Exception
            MsgBox(String.Format("{0}.{1}: {2}", Me.GetType().FullName, System.Reflection.MethodBase.GetCurrentMethod().Name, ex.Message))
            Return False
        End Try
    End Function

    Private Sub lvwMonitors_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwMonitors.ColumnClick
        Try
            Dim newSort As Common.ListViewSorter
            ' The static variable keeps the last column sorted ascending between clicks. Because
            ' it starts at 0, the first click on File sorts descending. On Active, the first click
            ' sorts ascending and sets it to 1, the second sorts descending and sets it to -1, and
            ' the third sorts ascending again.
            Static vSortForm As Integer = 0

            Me.Cursor = Cursors.WaitCursor

            If vSortForm = e.Column Then
                ' Sorting compares text, so "False" comes before "True" in an ascending sort.
                newSort = New Common.ListViewSorter(e.Column, Common.ListViewSorter.lvsSortOrder.soDescending, Common.ListViewSorter.lvsSortType.stString)
                vSortForm = -1

            Else
                newSort = New Common.ListViewSorter(e.Column, Common.ListViewSorter.lvsSortOrder.soAscending, Common.ListViewSorter.lvsSortType.stString)
                vSortForm = e.Column

            End If

            ' Assigning a new sorter makes the list view sort its items with it.
            lvwMonitors.ListViewItemSorter = newSort

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region " Private Methods "

    Private Sub ShowMainForm()
        Me.Show()
        ' The state is restored to Normal because minimizing had hidden the window.
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
        Me.Focus()
    End Sub

    Private Sub AddFolder()
        Try
            ' The command works on the same monitor set, dispatcher, status target and logger as
            ' the other commands.
            Dim vAddFolderCommand As New AddFolderCommand(mMonitoring, mDispatchNotification, Me, mLogger)
            vAddFolderCommand.Execute()
        Catch exp As Exception
            MessageBox.Show(exp.Message)
        Finally
            ' The list is rebuilt whether or not the add succeeded.
            SyncMonitors()
        End Try
    End Sub

#End Region

#Region " IDisplayStatus "

    ''' <summary>
    ''' Called by monitors through IDisplayStatus, possibly from another thread; SyncMonitors
    ''' handles that case.
    ''' </summary>
    Public Sub StatusChanged(ByVal pMonitor As IMonitor) Implements IDisplayStatus.StatusChanged
        SyncMonitors()
    End Sub

#End Region

#Region " Logger "

    Private Sub Log(ByVal pText As String)
        mLogger.Log(pText)
    End Sub

#End Region

#Region " Delegates "

    ''' <summary>
    ''' Signature matches SyncMonitorsDelegate so it can be passed to Invoke without arguments.
    ''' </summary>
    Public Delegate Sub SyncMonitorsHandler()

#End Region

End Class
