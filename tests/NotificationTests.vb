''' <summary>
''' Tests each notification kind: the popup through the running program, and the sound, command and
''' screensaver-cancelling notifications by calling DispayEvent directly with a shared sample event
''' and a RecordingLogger. Sound playback is detected by the Played file appearing, and a generated
''' WAV file serves as the custom sound. Failures are expected to end up in the logger or in a
''' message box while the program keeps running.
''' </summary>
Public Class NotificationTests

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts with the settings folder
        ' removed.
        TestApp.ClearSettings()
    End Sub

    Private Class RecordingLogger
        Implements Log.ILogger
        ''' <summary>
        ''' Collects the text of each Log(String) call; tests assert it stays empty or holds exactly
        ''' the expected failure line.
        ''' </summary>
        Public ReadOnly Lines As New List(Of String)
        Public Sub Log(ByVal pInfo As Log.LogInfo) Implements Log.ILogger.Log
        End Sub
        Public Sub Log(ByVal pText As String) Implements Log.ILogger.Log
            SyncLock Lines
                Lines.Add(pText)
            End SyncLock
        End Sub
    End Class

    ''' <summary>
    ''' One sample event reused by the direct notification tests; the command test shows it formats
    ''' as action "created" and file "a.txt".
    ''' </summary>
    Private Shared ReadOnly AnEvent As New EventInformation("/data", "a.txt", "", "created", Now)

    <Fact>
    Public Sub Popup_ShowsTheEvent_DisplayLastEventShowsItAgain()
        Dim vFolder As String = TestApp.NewFolder()
        Using vApp As New TestApp(TestApp.Xml("SoundType=""SoundTypeNoSound""", vFolder))
            ' Waits until the folder's monitor shows as active, so the file created next is seen.
            vApp.WaitForRows(vFolder & "|True")
            File.Create(Path.Combine(vFolder, "shown.txt")).Dispose()
            Dim vPopup As frmDisplayNotification = TestApp.WaitForForm(Of frmDisplayNotification)()
            TestApp.WaitUntil(Function() vPopup.Visible)
            Dim vText As Func(Of String) = Function() vApp.Get(Function() String.Join("|", vPopup.lblFile.Text, vPopup.lblPath.Text, vPopup.lblAction.Text))
            TestApp.WaitUntil(Function() vText() = "shown.txt|" & vFolder & "|created")
            vApp.Do(Sub() vPopup.Close())
            TestApp.WaitUntil(Function() Not vPopup.Visible)
            vApp.Do(Sub() vApp.Form.mnuSysTrayDisplayLastEvent.PerformClick())
            TestApp.WaitUntil(Function() vPopup.Visible)
            Assert.Equal("shown.txt|" & vFolder & "|created", vText())
        End Using
    End Sub

    ' tests/run points ALSA's default device at this file.
    Private Shared ReadOnly Played As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "sound.raw")

    Private Shared Function NewWav() As String
        Dim vWav As String = Path.Combine(TestApp.NewFolder(), "custom.wav")
        Using vWriter As New BinaryWriter(File.Create(vWav))
            ' A standard RIFF header for mono 16-bit PCM at 8000 Hz: 16000 bytes a second (8000 ×
            ' 2), a chunk size of 36 header bytes plus 1600 data bytes, then 1600 zero bytes, a
            ' tenth of a second of silence.
            For Each vPart As Object In {"RIFF", 36 + 1600, "WAVEfmt ", 16, CShort(1), CShort(1), 8000, 16000, CShort(2), CShort(16), "data", 1600, New Byte(1599) {}}
                ' Strings go in as char arrays so no length prefix is written; other values take
                ' the Write overload of their runtime type, four bytes for Integer and two for
                ' Short.
                If TypeOf vPart Is String Then vWriter.Write(CStr(vPart).ToCharArray()) Else vWriter.Write(vPart)
            Next
        End Using
        Return vWav
    End Function

    <Fact>
    Public Sub Sound_ChosenSoundIsPlayed_MissingCustomSoundIsLogged()
        Dim vWav As String = NewWav()
        Dim vLogger As New RecordingLogger
        ' The same Settings object is changed inside the loop, and each DispayEvent must follow
        ' the current SoundType.
        Dim vSettings As New Settings With {.CustomSound = vWav}
        Dim vSound As New SoundNotification(vSettings, vLogger)
        For Each vType As Settings.SoundTypes In {Settings.SoundTypes.cNoSound, Settings.SoundTypes.cBeep, Settings.SoundTypes.cDefaultSystemSound, Settings.SoundTypes.cCustomSound}
            vSettings.SoundType = vType
            File.Delete(Played)
            vSound.DispayEvent(AnEvent)
            ' Allows a second for the sound to reach the Played file.
            Threading.Thread.Sleep(1000)
            Assert.Equal(vType <> Settings.SoundTypes.cNoSound, File.Exists(Played))
        Next
        Assert.Empty(vLogger.Lines)
        ' A custom sound that does not exist must log exactly one line; Single throws on none or
        ' several.
        vSettings.CustomSound = vWav & ".missing"
        vSound.DispayEvent(AnEvent)
        Assert.Contains("SoundNotification.DispayEvent:", vLogger.Lines.Single())
    End Sub

    <Fact>
    Public Sub OptionsTest_PlaysTheCustomSound_MissingOrNonWavFileIsShownAndTheProgramRuns()
        Using vApp As New TestApp()
            vApp.Post(Sub() vApp.Form.mnuSysTrayOptions.PerformClick())
            Dim vOptions As frmOptions = TestApp.WaitForForm(Of frmOptions)()
            Dim vNotWav As String = Path.Combine(TestApp.NewFolder(), "notes.txt")
            File.WriteAllText(vNotWav, "not a sound")
            ' A valid WAV, a missing file and a text file; only the first should play.
            For Each vPath As String In {NewWav(), vNotWav & ".missing", vNotWav}
                File.Delete(Played)
                vOptions.Invoke(Sub()
                                    vOptions.rbtCustomSound.Checked = True
                                    vOptions.txtCustomSound.Text = vPath
                                End Sub)
                ' Clicked without waiting, since the two failing paths open a message box that
                ' blocks the UI thread until closed.
                vOptions.BeginInvoke(New Action(AddressOf vOptions.cmdTest.PerformClick))
                If vPath.EndsWith(".wav") Then
                    TestApp.WaitUntil(Function() File.Exists(Played))
                Else
                    Assert.StartsWith("ElraVan.FolderMonitor.frmOptions.cmdTest_Click: ", TestApp.CloseMessageBox())
                End If
            Next
            ' Played was last deleted before the text file's test, so its absence shows that file
            ' played nothing, and the program must still be running.
            Threading.Thread.Sleep(1000)
            Assert.True(vApp.Running)
            Assert.False(File.Exists(Played))
            vOptions.Invoke(New Action(AddressOf vOptions.cmdCancel.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub Command_AppendsActionAndFile_CommandThatCannotStartIsLogged()
        Dim vFolder As String = TestApp.NewFolder()
        Dim vLogger As New RecordingLogger
        Dim vSettings As New Settings With {.Command = "/bin/sh", .Argument = "-c ""echo {4} {1} >> events.txt"""}
        Dim vCurrent As String = Environment.CurrentDirectory
        ' The command writes events.txt relative to the working directory, so it is pointed at the
        ' temporary folder and restored in Finally.
        Environment.CurrentDirectory = vFolder
        Try
            Dim vCommand As New CommandNotification(vSettings, vLogger)
            vCommand.DispayEvent(AnEvent)
            TestApp.WaitUntil(Function() File.Exists("events.txt") AndAlso File.ReadAllText("events.txt") = "created a.txt" & vbLf)
            vSettings.Command = Path.Combine(vFolder, "missing")
            vCommand.DispayEvent(AnEvent)
            ' Exactly one line: the first run logged nothing, and the failure names the command
            ' line with the event already filled in.
            Assert.Equal({String.Format("Command '{0} -c ""echo created a.txt >> events.txt""' failed", vSettings.Command)}, vLogger.Lines)
        Finally
            Environment.CurrentDirectory = vCurrent
        End Try
    End Sub

    <Fact>
    Public Sub CancelScreensaver_MovesTheCursorAndPutsItBack()
        Using vApp As New TestApp()
            Dim vSeen As New List(Of Drawing.Point)
            ' A full-screen topmost borderless form records each mouse move in screen coordinates,
            ' so cursor motion can be observed.
            Dim vCover As Form = vApp.Get(Function()
                                              Dim f As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .Bounds = Screen.PrimaryScreen.Bounds, .TopMost = True}
                                              AddHandler f.MouseMove, Sub(sender, e) vSeen.Add(f.PointToScreen(e.Location))
                                              f.Show()
                                              Return f
                                          End Function)
            Threading.Thread.Sleep(500)
            Cursor.Position = New Drawing.Point(300, 200)
            Dim vLogger As New RecordingLogger
            Call New CancelScreensaver(New Settings, vLogger).DispayEvent(AnEvent)
            Threading.Thread.Sleep(500)
            vApp.Do(Sub() vCover.Close())
            ' The cursor must end where it started, at (300, 200), yet have passed through (0, 0)
            ' on the way.
            Assert.Equal(New Drawing.Point(300, 200), Cursor.Position)
            Assert.Contains(New Drawing.Point(0, 0), vSeen)
            Assert.Empty(vLogger.Lines)
        End Using
    End Sub

End Class
