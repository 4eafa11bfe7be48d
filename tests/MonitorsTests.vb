Imports System.Reflection

''' <summary>
''' Exercises the Monitors list view and its menus through the running form, checking rows as
''' "path|active" strings and checking the saved settings file.
''' </summary>
Public Class MonitorsTests

    Public Sub New()
        TestApp.ClearSettings()
    End Sub

    ''' <summary>
    ''' Calls a control's protected On... method by reflection, as if the event had come from the
    ''' user.
    ''' </summary>
    Private Shared Sub Raise(ByVal pControl As Control, ByVal pMethod As String, ByVal pArgs As EventArgs)
        pControl.GetType().GetMethod(pMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pControl, {pArgs})
    End Sub

    ''' <summary>
    ''' Answers the open folder dialog: OK with the folder, or Cancel when it is Nothing.
    ''' </summary>
    Private Shared Sub AnswerFolderDialog(ByVal pFolder As String)
        Dim vForm As Form = TestApp.WaitForForm(Of Form)("DialogForm")
        ' The dialog window keeps its FolderBrowserDialog in a private owner field, and that
        ' dialog keeps its OK and Cancel buttons in private fields; these names belong to the
        ' Windows Forms library in use.
        Dim vDialog As FolderBrowserDialog = DirectCast(vForm.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(vForm), FolderBrowserDialog)
        Dim vButton As Button = DirectCast(GetType(FolderBrowserDialog).GetField(If(pFolder Is Nothing, "cancelButton", "okButton"), BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(vDialog), Button)
        ' The path is set and the button clicked on the dialog's own thread, since its controls
        ' may only be touched there.
        vForm.Invoke(Sub()
                         If pFolder IsNot Nothing Then vDialog.SelectedPath = pFolder
                         vButton.PerformClick()
                     End Sub)
        TestApp.WaitUntil(Function() Not vForm.Visible)
    End Sub

    <Fact>
    Public Sub AddFolder_CancelAddsNothing_OkAddsActiveMonitorAndSaves()
        Dim vFolder As String = TestApp.NewFolder()
        Using vApp As New TestApp()
            ' The click opens a modal dialog, which AnswerFolderDialog then answers from this
            ' thread.
            vApp.Post(Sub() vApp.Form.mnuMonitorsAddFolder.PerformClick())
            AnswerFolderDialog(Nothing)
            ' Cancel returns before any monitor is made.
            Assert.Empty(vApp.Rows())

            vApp.Post(Sub() vApp.Form.mnuSysTrayAddFolder.PerformClick())
            AnswerFolderDialog(vFolder)
            vApp.WaitForRows(vFolder & "|True")
            ' The monitor element in the file shows the save ran after the monitor was added.
            Assert.Contains(String.Format("<Monitor Path=""{0}"" />", vFolder), File.ReadAllText(TestApp.SettingsFile))
        End Using
    End Sub

    <Fact>
    Public Sub DropFolders_EachBecomesAMonitor_AllSaved()
        Dim vFolders() As String = {TestApp.NewFolder(), TestApp.NewFolder()}
        Using vApp As New TestApp()
            ' The drop carries both folders as a FileDrop list with the Link effect.
            vApp.Do(Sub() Raise(vApp.Form.lvwMonitors, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, vFolders), 0, 0, 0, DragDropEffects.Link, DragDropEffects.Link)))
            ' Rows follow the drop order, and each folder exists, so each monitor is active.
            Assert.Equal(vFolders.Select(Function(f) f & "|True"), vApp.Rows())
            Dim vSaved As String = File.ReadAllText(TestApp.SettingsFile)
            Assert.All(vFolders, Sub(f) Assert.Contains(f, vSaved))
        End Using
    End Sub

    <Fact>
    Public Sub Remove_MonitorLeavesListAndFile()
        Dim vKept As String = TestApp.NewFolder()
        Dim vRemoved As String = TestApp.NewFolder()
        ' vRemoved comes first, so it is monitor 0 and the first row.
        Using vApp As New TestApp(TestApp.Xml("", vRemoved, vKept))
            Dim vMonitor As IMonitor = vApp.Monitoring().Monitors(0)
            vApp.Do(Sub()
                        vApp.Form.lvwMonitors.Items(0).Selected = True
                        vApp.Form.mnuMonitorsRemove.PerformClick()
                    End Sub)
            Assert.Equal({vKept}, vApp.Rows().Select(Function(r) r.Split("|"c)(0)))
            Assert.DoesNotContain(vRemoved, File.ReadAllText(TestApp.SettingsFile))
            ' Removing also deactivates the monitor, releasing its watcher.
            Assert.False(vMonitor.IsActive)
        End Using
    End Sub

    <Fact>
    Public Sub ActivateAndDeactivate_ActiveColumnFollows()
        Dim vFolder As String = TestApp.NewFolder()
        Using vApp As New TestApp(TestApp.Xml("", vFolder))
            vApp.WaitForRows(vFolder & "|True")
            ' Selecting, clicking and reading column 1 happen in one UI call, so the result shows
            ' the state right after the click.
            Dim vClick As Func(Of ToolStripMenuItem, String()) =
                Function(pItem) vApp.Get(Function()
                                             vApp.Form.lvwMonitors.Items(0).Selected = True
                                             pItem.PerformClick()
                                             Return vApp.Form.lvwMonitors.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray()
                                         End Function)
            Assert.Equal({"False"}, vClick(vApp.Form.mnuMonitorsDeactivate))
            Assert.Equal({"True"}, vClick(vApp.Form.mnuMonitorsActivate))
        End Using
    End Sub

    <Fact>
    Public Sub OpenAndDoubleClick_HandFolderToTheShell()
        Dim vFolder As String = TestApp.NewFolder()
        Dim vShell As String = TestApp.NewFolder()
        Dim vOpened As String = Path.Combine(vShell, "opened.txt")
        ' A fake xdg-open at the front of PATH appends its first argument to opened.txt; on Unix
        ' folders are opened through xdg-open with the path quoted, so $1 is the bare folder.
        File.WriteAllText(Path.Combine(vShell, "xdg-open"), String.Format("#!/bin/sh{0}echo ""$1"" >> {1}{0}", vbLf, vOpened))
        ' Waited for, so the script is executable before the app starts.
        Process.Start("chmod", "+x " & Path.Combine(vShell, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", vShell & ":" & Environment.GetEnvironmentVariable("PATH"))
        Using vApp As New TestApp(TestApp.Xml("", vFolder))
            vApp.Do(Sub()
                        vApp.Form.lvwMonitors.Items(0).Selected = True
                        vApp.Form.mnuMonitorsOpen.PerformClick()
                        Raise(vApp.Form.lvwMonitors, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
                    End Sub)
            TestApp.WaitUntil(Function() File.Exists(vOpened) AndAlso File.ReadAllLines(vOpened).Length = 2)
            ' One line comes from the Open item and one from the double-click.
            Assert.Equal({vFolder, vFolder}, File.ReadAllLines(vOpened))
        End Using
    End Sub

    <Fact>
    Public Sub RefreshAndColumnClick_KeepAndSortTheRows()
        Dim vRoot As String = TestApp.NewFolder()
        Dim vA As String = Path.Combine(vRoot, "a")
        Dim vB As String = Path.Combine(vRoot, "b")
        Directory.CreateDirectory(vA)
        Using vApp As New TestApp(TestApp.Xml("", vA, vB))
            ' vB is never created, so its monitor stays inactive.
            vApp.WaitForRows(vA & "|True", vB & "|False")
            vApp.Do(Sub() vApp.Form.mnuMonitorsRefresh.PerformClick())
            Assert.Equal({vA & "|True", vB & "|False"}, vApp.Rows())
            Dim vClick As Action(Of Integer) = Sub(c) vApp.Do(Sub() Raise(vApp.Form.lvwMonitors, "OnColumnClick", New ColumnClickEventArgs(c)))
            ' The first click on column 0 sorts descending, the next ascending.
            vClick(0)
            ' Descending by path puts the row for b before the row for a.
            Assert.Equal({vB & "|False", vA & "|True"}, vApp.Rows())
            vClick(0)
            Assert.Equal({vA & "|True", vB & "|False"}, vApp.Rows())
            ' A first click on another column sorts ascending, the second descending.
            vClick(1)
            ' Ascending by text puts "False" before "True".
            Assert.Equal({vB & "|False", vA & "|True"}, vApp.Rows())
            vClick(1)
            Assert.Equal({vA & "|True", vB & "|False"}, vApp.Rows())
        End Using
    End Sub

    <Fact>
    Public Sub Restart_SavedMonitorsAndSettingsComeBack()
        Dim vFolder As String = TestApp.NewFolder()
        Using vApp As New TestApp()
            ' Changed only in memory; the save after the drop writes it along with the monitor.
            vApp.Monitoring().Settings.Command = "kept"
            vApp.Do(Sub() Raise(vApp.Form.lvwMonitors, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {vFolder}), 0, 0, 0, DragDropEffects.Link, DragDropEffects.Link)))
            Assert.True(vApp.ExitApp())
        End Using
        ' A second start reads the same settings file, so both the monitor and the command come
        ' back.
        Using vApp As New TestApp()
            vApp.WaitForRows(vFolder & "|True")
            Assert.Equal("kept", vApp.Monitoring().Settings.Command)
        End Using
    End Sub

End Class
