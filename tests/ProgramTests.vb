Imports System.Reflection

Public Class ProgramTests

    Public Sub New()
        ' Runs before each test, as xUnit makes a new instance per test.
        TestApp.ClearSettings()
    End Sub

    <Fact>
    Public Sub Start_ShowsMainWindowWithSavedMonitors()
        Dim vFolder As String = TestApp.NewFolder()
        ' Starts with one saved monitor and a saved Command, checking both reach the window and
        ' the Monitoring object.
        Using vApp As New TestApp(TestApp.Xml("Command=""saved""", vFolder))
            Assert.Equal("Folder Monitor", vApp.Form.Text)
            Assert.True(vApp.Get(Function() vApp.Form.iconNotify.Visible))
            Assert.Equal({"File", "Active"}, vApp.Get(Function() vApp.Form.lvwMonitors.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text).ToArray()))
            ' Rows come as "path|active"; the part before "|" is the monitored folder.
            Assert.Equal(vFolder, vApp.Rows().Single().Split("|"c)(0))
            ' Monitoring is read from frmMain's private field, so this is the live settings
            ' object.
            Assert.Equal("saved", vApp.Monitoring().Settings.Command)
        End Using
    End Sub

    <Fact>
    Public Sub Start_WithUnreadableSettings_ShowsTheErrorAndRunsOnDefaults()
        ' Each case pairs a settings file with the repository method expected to report it:
        ' unparsable XML in OpenXMLFile, well-formed XML with Created="yes" in GetAll.
        For Each vCase As String() In {({"<FolderMonitor>", "OpenXMLFile"}), ({TestApp.Xml("Created=""yes"" Changed=""False""", "/x"), "GetAll"})}
            ' The box may appear during start-up, so closing it is started on another thread
            ' before the program is launched.
            Dim vMessage = Threading.Tasks.Task.Run(Function() TestApp.CloseMessageBox())
            Using vApp As New TestApp(vCase(0))
                Assert.StartsWith("ElraVan.FolderMonitor.MonitoringXMLRepository." & vCase(1) & ":", vMessage.Result)
                Assert.Empty(vApp.Rows())
                ' Changed must be True when the file could not be opened, but False in the GetAll
                ' case, whose file sets Changed="False".
                Assert.Equal(vCase(1) = "OpenXMLFile", vApp.Monitoring().Settings.Changed)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Options_OkStoresAndSaves_CancelKeeps_BadTimeOutKeepsFocus()
        Using vApp As New TestApp()
            vApp.Post(Sub() vApp.Form.mnuSysTrayOptions.PerformClick())
            Dim vOptions As frmOptions = TestApp.WaitForForm(Of frmOptions)()
            vOptions.Invoke(Sub()
                                Assert.Equal("3", vOptions.txtTimeout.Text)
                                Assert.True(vOptions.chkCreated.Checked)
                                ' Neither a non-number nor a negative timeout may be left: moving
                                ' focus away leaves txtTimeout active.
                                For Each vBad As String In {"abc", "-1"}
                                    vOptions.txtTimeout.Focus()
                                    vOptions.txtTimeout.Text = vBad
                                    vOptions.txtCommand.Focus()
                                    Assert.Same(vOptions.txtTimeout, vOptions.ActiveControl)
                                Next
                                vOptions.txtTimeout.Text = "7"
                                vOptions.txtCommand.Text = "notify"
                                vOptions.chkCreated.Checked = False
                                ' OK must copy the values into Settings and write the settings
                                ' file.
                                vOptions.cmdOK.PerformClick()
                            End Sub)
            TestApp.WaitUntil(Function() Not vOptions.Visible)
            Dim vSettings As Settings = vApp.Monitoring().Settings
            Assert.Equal(7, vSettings.EventTimeOut)
            Assert.False(vSettings.Created)
            Assert.Contains("Command=""notify""", File.ReadAllText(TestApp.SettingsFile))

            vApp.Post(Sub() vApp.Form.mnuSysTrayOptions.PerformClick())
            vOptions = TestApp.WaitForForm(Of frmOptions)()
            vOptions.Invoke(Sub()
                                Assert.Equal("notify", vOptions.txtCommand.Text)
                                vOptions.txtCommand.Text = "other"
                                ' Cancel must leave both the in-memory Command and the saved file
                                ' as OK left them.
                                vOptions.cmdCancel.PerformClick()
                            End Sub)
            TestApp.WaitUntil(Function() Not vOptions.Visible)
            Assert.Equal("notify", vSettings.Command)
            Assert.Contains("Command=""notify""", File.ReadAllText(TestApp.SettingsFile))
        End Using
    End Sub

    <Fact>
    Public Sub CloseAndMinimise_HideToTray_OpenAndDoubleClickShow()
        Using vApp As New TestApp()
            ' NotifyIcon has no public way to raise a double-click, so its protected
            ' OnMouseDoubleClick is called by reflection.
            Dim vDoubleClick As Action = Sub() GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(vApp.Form.iconNotify, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
            For Each vShow As Action In {Sub() vApp.Form.mnuSysTrayOpen.PerformClick(), vDoubleClick}
                ' Closing the main window must only hide it; each pass then shows it again by a
                ' different route.
                vApp.Do(Sub() vApp.Form.Close())
                TestApp.WaitUntil(Function() Not vApp.Form.Visible)
                vApp.Do(vShow)
                TestApp.WaitUntil(Function() vApp.Form.Visible)
            Next
            ' Minimising also hides the window, and the UI thread keeps running.
            vApp.Do(Sub() vApp.Form.WindowState = FormWindowState.Minimized)
            TestApp.WaitUntil(Function() Not vApp.Form.Visible)
            Assert.True(vApp.Running)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_ByTrayMenuAndEndOfSession_StopsMonitoringAndEndsTheLoop()
        Dim vFolder As String = TestApp.NewFolder()
        For Each vEndOfSession As Boolean In {False, True}
            Using vApp As New TestApp(TestApp.Xml("", vFolder))
                Dim vMonitor As IMonitor = vApp.Monitoring().Monitors.Single()
                TestApp.WaitUntil(Function() vMonitor.IsActive)
                If vEndOfSession Then
                    ' Delivers message &H11 straight to frmMain's WndProc before the tray exit, so
                    ' exit is checked both with and without it.
                    vApp.Do(Sub() GetType(frmMain).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(vApp.Form, {Message.Create(vApp.Form.Handle, &H11, IntPtr.Zero, IntPtr.Zero)}))
                End If
                ' ExitApp returns True only when the message loop ends within ten seconds; the
                ' monitor and tray icon must be shut down by then.
                Assert.True(vApp.ExitApp())
                Assert.False(vMonitor.IsActive)
                Assert.False(vApp.Form.iconNotify.Visible)
            End Using
        Next
    End Sub

End Class
