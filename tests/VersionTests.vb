Imports System.Net

Public Class VersionTests
    Implements IDisposable

    ''' <summary>
    ''' Application name for GetSetting, SaveSetting and DeleteSetting.
    ''' </summary>
    Private Const cProduct As String = "Folder Monitor"
    Private mListener As New HttpListener
    ''' <summary>
    ''' Version string the listener returns; tests change it to make the program see a newer or
    ''' equal version.
    ''' </summary>
    Private mNewest As String = "1.0.0"
    ''' <summary>
    ''' Counts served requests, so tests can tell whether a start-up check ran.
    ''' </summary>
    Private mRequests As Integer

    ''' <summary>
    ''' Serves mNewest at the UpdateServerUrl of the tests' App.config.
    ''' </summary>
    Public Sub New()
        TestApp.ClearSettings()
        Try
            ' Clears any stored last-check date; the ArgumentException raised when there is
            ' nothing to delete is ignored.
            DeleteSetting(cProduct, "VersionCheck")
        Catch ex As ArgumentException
        End Try
        mListener.Prefixes.Add("http://127.0.0.1:18765/")
        mListener.Start()
        Dim vServe As AsyncCallback = Nothing
        ' Answers one request with mNewest, then re-arms itself for the next; once the listener is
        ' stopped the exception ends the chain.
        vServe = Sub(pResult)
                     Try
                         Dim vContext As HttpListenerContext = mListener.EndGetContext(pResult)
                         mRequests += 1
                         Dim vBody() As Byte = Text.Encoding.ASCII.GetBytes(mNewest)
                         vContext.Response.OutputStream.Write(vBody, 0, vBody.Length)
                         vContext.Response.Close()
                         mListener.BeginGetContext(vServe, Nothing)
                     Catch ex As Exception
                     End Try
                 End Sub
        mListener.BeginGetContext(vServe, Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A test may already have stopped the listener.
        If mListener.IsListening Then mListener.Stop()
    End Sub

    <Fact>
    Public Sub CheckNow_TellsNewerOrUpToDate_AndShowsAnError()
        Using vApp As New TestApp()
            ' Posts the menu click, since the result appears in a modal box, and returns that
            ' box's text.
            Dim vCheck As Func(Of String) = Function()
                                                vApp.Post(Sub() vApp.Form.mnuSysTrayCheckForUpdatesNow.PerformClick())
                                                Return TestApp.CloseMessageBox()
                                            End Function
            mNewest = "1.0.1"
            Assert.Equal("Version 1.0.1 of Folder Monitor is available.", vCheck())
            mNewest = "1.0.0"
            Assert.Equal("Folder Monitor V1.0.0 is up to date.", vCheck())
            ' With nothing listening the check fails, and its error is shown in a box naming the
            ' click handler.
            mListener.Stop()
            Assert.StartsWith("ElraVan.FolderMonitor.frmMain.mnuSysTrayCheckForUpdatesNow_Click: ", vCheck())
        End Using
    End Sub

    <Fact>
    Public Sub MonthlyCheck_SurvivesARestart_AndRunsOnceAMonthAtStart()
        Using vApp As New TestApp()
            Assert.False(vApp.Get(Function() vApp.Form.mnuSysTrayCheckForUpdatesEveryMonth.Checked))
            vApp.Do(Sub() vApp.Form.mnuSysTrayCheckForUpdatesEveryMonth.PerformClick())
            ' Exits so the next start reads the setting back; enabling it does not check at once,
            ' as the zero count shows.
            Assert.True(vApp.ExitApp())
        End Using
        Assert.Equal(0, mRequests)
        Using vApp As New TestApp()
            Assert.True(vApp.Get(Function() vApp.Form.mnuSysTrayCheckForUpdatesEveryMonth.Checked))
            ' The first start with no recorded check checks at once and records today's date.
            Assert.Equal("Folder Monitor V1.0.0 is up to date.", TestApp.CloseMessageBox())
            Assert.Equal(Today.ToString("yyyy-MM-dd"), GetSetting(cProduct, "VersionCheck", "LastVersionCheck"))
        End Using
        Using vApp As New TestApp()
            ' A start on the same day must not check again; two seconds gives it time to, should
            ' it try.
            Threading.Thread.Sleep(2000)
        End Using
        Assert.Equal(1, mRequests)
        ' A check exactly a month ago is due again.
        SaveSetting(cProduct, "VersionCheck", "LastVersionCheck", Today.AddMonths(-1).ToString("yyyy-MM-dd"))
        Using vApp As New TestApp()
            Assert.Equal("Folder Monitor V1.0.0 is up to date.", TestApp.CloseMessageBox())
        End Using
        Assert.Equal(2, mRequests)
    End Sub

    <Fact>
    Public Sub About_ShowsNameVersionAndCompany()
        Using vApp As New TestApp()
            vApp.Post(Sub() vApp.Form.mnuSysTrayAbout.PerformClick())
            Dim vAbout As Common.frmAbout = TestApp.WaitForForm(Of Common.frmAbout)()
            vAbout.Invoke(Sub()
                              Assert.Equal({"Folder Monitor", "Version 1.0.0", "ElraVan"}, {vAbout.lblProduct.Text, vAbout.lblVersion.Text, vAbout.lblCompany.Text})
                              vAbout.cmdOK.PerformClick()
                          End Sub)
            TestApp.WaitUntil(Function() Not vAbout.Visible)
        End Using
    End Sub

End Class
