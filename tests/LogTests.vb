''' <summary>
''' Checks the log file written across one start, one failing notifier command and one exit.
''' </summary>
Public Class LogTests

    Public Sub New()
        TestApp.ClearSettings()
    End Sub

    <Fact>
    Public Sub StartAndExit_WriteTheLog_WithANotifiersError()
        Dim vFolder As String = TestApp.NewFolder()
        ' The nonexistent command makes the command notifier fail for the created file, whose name
        ' fills {1}.
        Using vApp As New TestApp(TestApp.Xml("SoundType=""SoundTypeNoSound"" Command=""/no/such/command"" Argument=""{1}""", vFolder))
            vApp.WaitForRows(vFolder & "|True")
            File.Create(Path.Combine(vFolder, "new.txt")).Dispose()
            Threading.Thread.Sleep(1000)
            Assert.True(vApp.ExitApp())
        End Using
        Dim vLines() As String = File.ReadAllLines(Path.Combine(TestApp.DataFolder, "FolderMonitor.log"))
        ' Drops the time stamp, everything up to the first ": ", from each line.
        Dim vTexts As String() = vLines.Select(Function(l) l.Substring(l.IndexOf(": ") + 2)).ToArray()
        ' Later positions are counted from the first line that begins with "Starting ".
        Dim vStart As Integer = Array.FindIndex(vTexts, Function(t) t.StartsWith("Starting "))
        Assert.Equal("Loading settings", vTexts(vStart + 3))
        Assert.Equal({"Create notifiers", "Starting Background Check", "Init finished"}, vTexts.Skip(vStart + 4).Take(3))
        Assert.Contains("Command '/no/such/command new.txt' failed", vTexts)
        Assert.Contains("Exit application", vTexts)
    End Sub

End Class
