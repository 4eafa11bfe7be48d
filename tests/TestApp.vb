Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program as its start does, Main.Main on a UI thread of its own, and drives it from
''' the test's thread. Every test starts from an empty settings folder unless it keeps it.
''' </summary>
Friend Class TestApp
    Implements IDisposable

    Public Shared ReadOnly DataFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ElraVan", "FolderMonitor")
    Public Shared ReadOnly SettingsFile As String = Path.Combine(DataFolder, "FolderMonitor.xml")

    Public ReadOnly Form As frmMain
    Private ReadOnly mThread As Thread

    Public Sub New(Optional ByVal pSettingsXml As String = Nothing)
        mThread = New Thread(AddressOf Main.Main)
        mThread.IsBackground = True
        mThread.SetApartmentState(ApartmentState.STA)
        If pSettingsXml IsNot Nothing Then
            Directory.CreateDirectory(DataFolder)
            File.WriteAllText(SettingsFile, pSettingsXml)
        End If
        mThread.Start()
        Form = WaitForForm(Of frmMain)()
        WaitUntil(Function() Form.IsHandleCreated AndAlso Form.Visible)
    End Sub

    ''' <summary>
    ''' A settings file with these Settings attributes and one monitor per folder.
    ''' </summary>
    Public Shared Function Xml(ByVal pSettings As String, ByVal ParamArray pFolders() As String) As String
        Return String.Format("<FolderMonitor><Settings {0} /><Monitors>{1}</Monitors></FolderMonitor>", pSettings,
                             String.Concat(pFolders.Select(Function(f) String.Format("<Monitor Path=""{0}"" />", f))))
    End Function

    Public Shared Sub ClearSettings()
        If Directory.Exists(DataFolder) Then Directory.Delete(DataFolder, True)
    End Sub

    Public Shared Function NewFolder() As String
        Dim vFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(vFolder)
        Return vFolder
    End Function

    ''' <summary>
    ''' Runs on the UI thread and waits for it.
    ''' </summary>
    Public Function [Get](Of T)(ByVal pFunction As Func(Of T)) As T
        Return DirectCast(Form.Invoke(pFunction), T)
    End Function

    Public Sub [Do](ByVal pAction As Action)
        Form.Invoke(pAction)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread without waiting, for actions that open a modal dialog.
    ''' </summary>
    Public Sub Post(ByVal pAction As Action)
        Form.BeginInvoke(pAction)
    End Sub

    Public Function Rows() As String()
        Return [Get](Function() Form.lvwMonitors.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(0).Text & "|" & i.SubItems(1).Text).ToArray())
    End Function

    Public Function Monitoring() As Monitoring
        Return DirectCast(GetType(frmMain).GetField("mMonitoring", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form), Monitoring)
    End Function

    Public Sub WaitForRows(ByVal ParamArray pRows() As String)
        WaitUntil(Function() Rows().SequenceEqual(pRows))
    End Sub

    ''' <summary>
    ''' Exits through the tray menu; True when the message loop has ended.
    ''' </summary>
    Public Function ExitApp() As Boolean
        If mThread.IsAlive AndAlso Not Form.IsDisposed Then Post(Sub() Form.mnuSysTrayExit.PerformClick())
        Return mThread.Join(10000)
    End Function

    Public ReadOnly Property Running As Boolean
        Get
            Return mThread.IsAlive
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ExitApp()
        For Each vForm As Form In OpenForms()
            vForm.BeginInvoke(New Action(AddressOf vForm.Dispose))
        Next
    End Sub

    Public Shared Sub WaitUntil(ByVal pCondition As Func(Of Boolean), Optional ByVal pSeconds As Integer = 15)
        Dim vEnd As Date = Now.AddSeconds(pSeconds)
        Do Until pCondition()
            If Now > vEnd Then Throw New TimeoutException()
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' The open forms, read again when the UI thread adds or removes one while they are read.
    ''' </summary>
    Public Shared Function OpenForms() As Form()
        Do
            Try
                Return Application.OpenForms.Cast(Of Form)().ToArray()
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Function

    Public Shared Function WaitForForm(Of T As Form)(Optional ByVal pTypeName As String = Nothing) As T
        Dim vForm As T = Nothing
        WaitUntil(Function()
                      vForm = OpenForms().OfType(Of T)().FirstOrDefault(Function(f) pTypeName Is Nothing OrElse f.GetType().Name = pTypeName)
                      Return vForm IsNot Nothing
                  End Function)
        Return vForm
    End Function

    ''' <summary>
    ''' Waits for a message box, closes it and returns its text.
    ''' </summary>
    Public Shared Function CloseMessageBox() As String
        Dim vBox As Form = WaitForForm(Of Form)("MessageBoxForm")
        Dim vText As String = CStr(vBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(vBox))
        vBox.Invoke(New Action(AddressOf vBox.Close))
        WaitUntil(Function() Not OpenForms().Contains(vBox))
        Return vText
    End Function

End Class
