''' <summary>
''' Drives the running program through real folders and checks what its notifiers report. Most tests
''' start a TestApp from settings XML, wait until the monitor's row shows it active, then change
''' files and read the lines the configured shell command appended to a record file. The constructor
''' clears saved settings, so each test starts from its own XML.
''' </summary>
Public Class FolderMonitorTests

    Public Sub New()
        TestApp.ClearSettings()
    End Sub

    ''' <summary>
    ''' Settings whose command appends "action:file:new name:path" of each event to the file.
    ''' </summary>
    Friend Shared Function Recording(ByVal pFile As String, ByVal pSettings As String) As String
        ' The doubled braces leave {4}, {1}, {2} and {0} in the command's argument, and the XML
        ' escapes make sh run echo with >> into the file; a.txt created in /tmp/f thus adds
        ' "created:a.txt::/tmp/f".
        Return String.Format("SoundType=""SoundTypeNoSound"" Command=""/bin/sh"" Argument=""-c &quot;echo {{4}}:{{1}}:{{2}}:{{0}} &gt;&gt; {0}&quot;"" {1}", pFile, pSettings)
    End Function

    Private Shared Function StartedOn(ByVal pFolder As String, ByVal pSettings As String) As TestApp
        Dim vApp As New TestApp(TestApp.Xml(pSettings, pFolder))
        ' Waiting for the active row means the watcher is running before the test touches any
        ' file.
        vApp.WaitForRows(pFolder & "|True")
        Return vApp
    End Function

    ''' <summary>
    ''' Mono's watcher reports a rename as a delete and a create, so the rename is raised on it.
    ''' </summary>
    Private Shared Sub RaiseRenamed(ByVal pApp As TestApp, ByVal pFolder As String, ByVal pOld As String, ByVal pNew As String)
        File.Move(Path.Combine(pFolder, pOld), Path.Combine(pFolder, pNew))
        ' Reads the private watcher of the first monitor, which exists only while it is active.
        Dim vWatcher As Object = GetType(FolderMonitor).GetField("mWatcher", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(pApp.Monitoring().Monitors(0))
        ' RenamedEventArgs takes the new name before the old one.
        GetType(FileSystemWatcher).GetMethod("OnRenamed", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(vWatcher, {New RenamedEventArgs(WatcherChangeTypes.Renamed, pFolder, pNew, pOld)})
    End Sub

    <Fact>
    Public Sub EachKindOfEvent_ReachesTheNotifiersWithItsFields()
        Dim vFolder As String = TestApp.NewFolder()
        Dim vEvents As String = Path.Combine(TestApp.NewFolder(), "events.txt")
        ' A time-out of 0 lets both the create and the modify of the same a.txt through.
        Using vApp As TestApp = StartedOn(vFolder, Recording(vEvents, "EventTimeout=""0"""))
            For Each vStep As Action In {Sub() File.WriteAllText(Path.Combine(vFolder, "a.txt"), "1"),
                                         Sub() File.AppendAllText(Path.Combine(vFolder, "a.txt"), "2"),
                                         Sub() RaiseRenamed(vApp, vFolder, "a.txt", "b.txt"),
                                         Sub() File.Delete(Path.Combine(vFolder, "b.txt"))}
                vStep()
                Threading.Thread.Sleep(500)
            Next
            ' The delete is keyed by b.txt, the name after the rename.
            Dim vExpected() As String = {"created:a.txt::", "modified:a.txt::", "renamed:a.txt:b.txt:", "deleted:b.txt::"}.Select(Function(l) l & vFolder).ToArray()
            TestApp.WaitUntil(Function() File.Exists(vEvents) AndAlso vExpected.All(Function(l) File.ReadAllLines(vEvents).Contains(l)))
        End Using
    End Sub

    <Fact>
    Public Sub KindSwitchedOff_AndRepeatWithinTimeOut_AreNotReported()
        Dim vFolder As String = TestApp.NewFolder()
        Dim vEvents As String = Path.Combine(TestApp.NewFolder(), "events.txt")
        Using vApp As TestApp = StartedOn(vFolder, Recording(vEvents, "Created=""False"" EventTimeout=""60"""))
            File.WriteAllText(Path.Combine(vFolder, "c.txt"), "1")
            File.AppendAllText(Path.Combine(vFolder, "c.txt"), "2")
            File.AppendAllText(Path.Combine(vFolder, "c.txt"), "3")
            ' Deleting a missing d.txt does nothing, so the write creates it; with Created off
            ' only its change is reported.
            File.Delete(Path.Combine(vFolder, "d.txt"))
            File.WriteAllText(Path.Combine(vFolder, "d.txt"), "1")
            TestApp.WaitUntil(Function() File.Exists(vEvents) AndAlso File.ReadAllLines(vEvents).Contains("modified:d.txt::" & vFolder))
            ' This delete is not expected in the record: it falls within 60 seconds of the change
            ' to d.txt, and the time-out is kept per file across kinds.
            File.Delete(Path.Combine(vFolder, "d.txt"))
            TestApp.WaitUntil(Function() File.Exists(vEvents) AndAlso File.ReadAllLines(vEvents).Length >= 2)
            ' Gives any late extra line time to appear before the exact check.
            Threading.Thread.Sleep(2000)
            ' Sorted because the two commands may finish in either order.
            Assert.Equal({"modified:c.txt::" & vFolder, "modified:d.txt::" & vFolder}, File.ReadAllLines(vEvents).OrderBy(Function(l) l))
        End Using
    End Sub

    <Fact>
    Public Sub MonitorOnMissingFolder_FollowsTheFolderComingAndGoing()
        Dim vFolder As String = Path.Combine(TestApp.NewFolder(), "later")
        Using vApp As New TestApp(TestApp.Xml("", vFolder))
            ' The folder does not exist yet, so the monitor starts inactive; the background check
            ' switches it as the folder comes and goes.
            vApp.WaitForRows(vFolder & "|False")
            Directory.CreateDirectory(vFolder)
            vApp.WaitForRows(vFolder & "|True")
            Directory.Delete(vFolder)
            vApp.WaitForRows(vFolder & "|False")
        End Using
    End Sub

End Class
