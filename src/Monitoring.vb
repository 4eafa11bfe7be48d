''' <summary>
''' The loaded monitors and the one Settings instance they share.
''' </summary>
Public Class Monitoring
   Implements IDisposable

   ''' <summary>
   ''' The list is held by reference, so Remove and Dispose act on the caller's list itself.
   ''' </summary>
   Public Property Monitors As IList(Of IMonitor)
   Public Property Settings As Settings

   ''' <summary>
   ''' Stores both arguments without copying or checking them; GetAll passes the same Settings
   ''' object that it gave to each monitor.
   ''' </summary>
   Public Sub New(ByVal pMonitors As IList(Of IMonitor), ByVal pSettings As Settings)
      Monitors = pMonitors
      Settings = pSettings
   End Sub

   ''' <summary>
   ''' The monitor stops watching and leaves the list.
   ''' </summary>
   Public Sub Remove(ByVal pMonitor As IMonitor)
      ' The monitor is disposed even when it is not in the list, since IList.Remove then just
      ' returns False.
      pMonitor.Dispose()
      Monitors.Remove(pMonitor)
   End Sub

   ''' <summary>
   ''' Every monitor stops watching.
   ''' </summary>
   Public Sub Dispose() Implements IDisposable.Dispose
      ' Monitors stay in the list after being disposed.
      For Each vMonitor As IMonitor In Monitors
         vMonitor.Dispose()
      Next
   End Sub

End Class

''' <summary>
''' The XML implementation below writes in Save the same element and attribute names that GetAll
''' looks for, so a saved Monitoring can be read back.
''' </summary>
Public Interface IMonitoringRepository

   Function GetAll() As Monitoring
   Sub Save(ByVal pMonitoring As Monitoring)

End Interface

''' <summary>
''' Keeps the notifier, status display and logger only to hand them to each FolderMonitor that
''' GetAll creates.
''' </summary>
Public Class MonitoringXMLRepository
   Implements IMonitoringRepository

   Private mNotifier As INotifier
   Private mDisplayStatus As IDisplayStatus
   Private mLogger As Log.ILogger

   Sub New(ByVal pNotifier As INotifier, ByVal pDisplayStatus As IDisplayStatus, ByVal pLogger As Log.ILogger)
      mNotifier = pNotifier
      mDisplayStatus = pDisplayStatus
      mLogger = pLogger
   End Sub

   Private Const cCompany As String = "ElraVan"
   Private Const cApplication As String = "FolderMonitor"
   ''' <summary>
   ''' The file name is the application name plus ".xml"; Save also uses the application name as the
   ''' root element name.
   ''' </summary>
   Private Const cFile As String = cApplication & ".xml"


   ''' <summary>
   ''' Element and attribute names shared by GetAll and Save; renaming one makes existing files lose
   ''' that value on load, so it falls back to its default.
   ''' </summary>
   Private Const cSettings As String = "Settings"
   Private Const cCreated As String = "Created"
   Private Const cChanged As String = "Changed"
   Private Const cRenamed As String = "Renamed"
   Private Const cDeleted As String = "Deleted"
   Private Const cSoundType As String = "SoundType"
   Private Const cSoundTypeNoSound As String = "SoundTypeNoSound"
   Private Const cSoundTypeBeep As String = "SoundTypeBeep"
   Private Const cSoundTypeSystemSound As String = "SoundTypeSystemSound"
   Private Const cSoundTypeCustomSound As String = "SoundTypeCustomSound"
   Private Const cCustomSound As String = "CustomSound"
   Private Const cCommand As String = "Command"
   Private Const cArgument As String = "Argument"
   Private Const cMonitors As String = "Monitors"
   Private Const cMonitor As String = "Monitor"
   Private Const cPath As String = "Path"
   Private Const cEventTimeout As String = "EventTimeout"

   Public Function GetAll() As Monitoring Implements ElraVan.FolderMonitor.IMonitoringRepository.GetAll
      Try
         Dim sett As New Settings
         Dim mons As IList(Of IMonitor) = New List(Of IMonitor)

         ' A missing or unloadable file yields an empty document, so both element lookups below
         ' find nothing and all defaults stand.
         Dim lDoc As Xml.XmlDocument = OpenXMLFile()

         ' These defaults apply to any attribute absent from the file; Argument is not set here,
         ' and EventTimeOut keeps the Settings initial value of 3.
         With sett
            .Created = True
            .Changed = True
            .Deleted = True
            .Renamed = True
            .SoundType = Settings.SoundTypes.cDefaultSystemSound
            .CustomSound = String.Empty
            .Command = String.Empty
         End With

         ' Only the first Settings element at any depth is read, and Item(0) is Nothing when there
         ' is none.
         Dim sett_ele As Xml.XmlElement = DirectCast(lDoc.GetElementsByTagName(cSettings).Item(0), Xml.XmlElement)
         If Not sett_ele Is Nothing Then
            If sett_ele.HasAttribute(cCreated) Then
               ' Boolean.Parse accepts "True" or "False" in any letter case, as Save writes them;
               ' any other text throws and ends in the catch below.
               sett.Created = Boolean.Parse(sett_ele.GetAttribute(cCreated))
            End If
            If sett_ele.HasAttribute(cChanged) Then
               sett.Changed = Boolean.Parse(sett_ele.GetAttribute(cChanged))
            End If
            If sett_ele.HasAttribute(cDeleted) Then
               sett.Deleted = Boolean.Parse(sett_ele.GetAttribute(cDeleted))
            End If
            If sett_ele.HasAttribute(cRenamed) Then
               sett.Renamed = Boolean.Parse(sett_ele.GetAttribute(cRenamed))
            End If
            ' An unrecognised value matches no branch and leaves the default system sound.
            If sett_ele.HasAttribute(cSoundType) Then
               Dim soundtype As String = sett_ele.GetAttribute(cSoundType)
               If soundtype = cSoundTypeNoSound Then
                  sett.SoundType = Settings.SoundTypes.cNoSound
               ElseIf soundtype = cSoundTypeBeep Then
                  sett.SoundType = Settings.SoundTypes.cBeep
               ElseIf soundtype = cSoundTypeSystemSound Then
                  sett.SoundType = Settings.SoundTypes.cDefaultSystemSound
               ElseIf soundtype = cSoundTypeCustomSound Then
                  sett.SoundType = Settings.SoundTypes.cCustomSound
               End If
            End If
            If sett_ele.HasAttribute(cCustomSound) Then
               sett.CustomSound = sett_ele.GetAttribute(cCustomSound)
            End If
            If sett_ele.HasAttribute(cCommand) Then
               sett.Command = sett_ele.GetAttribute(cCommand)
            End If
            If sett_ele.HasAttribute(cArgument) Then
               sett.Argument = sett_ele.GetAttribute(cArgument)
            End If
            If sett_ele.HasAttribute(cEventTimeout) Then
               ' A non-number throws into the catch; a negative number is ignored by the
               ' EventTimeOut setter, so "-1" leaves 3.
               sett.EventTimeOut = Integer.Parse(sett_ele.GetAttribute(cEventTimeout))
            End If
         End If

         Dim monitors As Xml.XmlElement = DirectCast(lDoc.GetElementsByTagName(cMonitors).Item(0), Xml.XmlElement)
         If Not monitors Is Nothing Then
            ' Every Monitor element under the first Monitors element is taken, however deeply
            ' nested; one without a Path attribute gets an empty path, since GetAttribute returns
            ' an empty string.
            For Each mon As Xml.XmlElement In monitors.GetElementsByTagName(cMonitor)
               Dim path As String = mon.GetAttribute(cPath)
               ' Each monitor receives the same sett object, so a later change to these Settings
               ' is visible to all of them.
               Dim lmon As IMonitor = New FolderMonitor(mNotifier, mDisplayStatus, mLogger, path, sett)
               mons.Add(lmon)
            Next
         End If

         Return New Monitoring(mons, sett)

      Catch ex As Exception
         ' Any failure, including a single parse error, discards everything read so far and shows
         ' the exception message prefixed with the class and method name.
         MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message))
         ' This fallback Settings is a fresh instance without the defaults above: its Booleans are
         ' False, SoundType is cNoSound and EventTimeOut is 3.
         Return New Monitoring(New List(Of IMonitor), New Settings)
      End Try
   End Function

   Private Function OpenXMLFile() As Xml.XmlDocument
      Try
         Dim lFilename As String = GetLocation()

         Dim lDoc As New Xml.XmlDocument

         Dim lFile As New IO.FileInfo(lFilename)
         ' A missing file is the normal case before the first Save and gives an empty document
         ' without a message.
         If Not lFile.Exists Then
            Return New Xml.XmlDocument
         End If
         lDoc.Load(lFilename)
         Return lDoc
      Catch ex As Exception
         ' Reached when the file exists but cannot be loaded, for example when its XML is
         ' malformed.
         MessageBox.Show(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodInfo.GetCurrentMethod.Name, ex.Message))
         Return New Xml.XmlDocument
      End Try
   End Function

   Public Sub Save(ByVal pMonitoring As Monitoring) Implements ElraVan.FolderMonitor.IMonitoringRepository.Save

      ' The document is built entirely in memory and the file is written only at the end, so an
      ' exception before that leaves the existing file unchanged.
      Dim lDoc As New Xml.XmlDocument

      'app
      Dim app As Xml.XmlElement = lDoc.CreateElement(cApplication)
      ' GetAll ignores this root element and searches by tag name only.
      lDoc.AppendChild(app)

      'settings
      Dim sett As Xml.XmlElement = lDoc.CreateElement(cSettings)
      app.AppendChild(sett)

      ' Boolean.ToString gives "True" or "False", which Boolean.Parse in GetAll reads back.
      sett.SetAttribute(cCreated, pMonitoring.Settings.Created.ToString)
      sett.SetAttribute(cChanged, pMonitoring.Settings.Changed.ToString)
      sett.SetAttribute(cDeleted, pMonitoring.Settings.Deleted.ToString)
      sett.SetAttribute(cRenamed, pMonitoring.Settings.Renamed.ToString)

      ' SoundType is stored by name rather than by number, so the enum's member order does not
      ' affect saved files.
      Select Case pMonitoring.Settings.SoundType
         Case Settings.SoundTypes.cNoSound
            sett.SetAttribute(cSoundType, cSoundTypeNoSound)
         Case Settings.SoundTypes.cBeep
            sett.SetAttribute(cSoundType, cSoundTypeBeep)
         Case Settings.SoundTypes.cDefaultSystemSound
            sett.SetAttribute(cSoundType, cSoundTypeSystemSound)
         Case Settings.SoundTypes.cCustomSound
            sett.SetAttribute(cSoundType, cSoundTypeCustomSound)
         Case Else
            ' This throw happens before the write, so the previous file survives.
            Throw New NotImplementedException(String.Format("Unknown SoundType: {0}", pMonitoring.Settings.SoundType))
      End Select
      sett.SetAttribute(cCustomSound, pMonitoring.Settings.CustomSound)
      sett.SetAttribute(cCommand, pMonitoring.Settings.Command)
      sett.SetAttribute(cArgument, pMonitoring.Settings.Argument)
      sett.SetAttribute(cEventTimeout, pMonitoring.Settings.EventTimeOut.ToString)

      'monitors
      Dim mons As Xml.XmlElement = lDoc.CreateElement(cMonitors)
      app.AppendChild(mons)
      For Each mon As IMonitor In pMonitoring.Monitors
         Dim item As Xml.XmlElement = lDoc.CreateElement(cMonitor)
         ' The monitor's information string becomes the Path attribute, and GetAll passes it back
         ' to FolderMonitor as the path, so it must be that path for the round trip to hold.
         item.SetAttribute(cPath, mon.GetMonitorInformation)
         mons.AppendChild(item)
      Next

      'write
      Using xtw As New Xml.XmlTextWriter(GetLocation(), Text.Encoding.UTF8)
         lDoc.Save(xtw)
      End Using
      lDoc.RemoveAll()
   End Sub

   ''' <summary>
   ''' Creates the folder as a side effect, even when only reading; for example
   ''' LocalApplicationData\ElraVan\FolderMonitor\FolderMonitor.xml.
   ''' </summary>
   Private Function GetLocation() As String
      Dim folder As String = String.Format("{0}\{1}\{2}", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), cCompany, cApplication)
      Dim lDir As New IO.DirectoryInfo(folder)
      If Not lDir.Exists Then
         lDir.Create()
      End If
      Return String.Format("{0}\{1}", folder, cFile)
   End Function
End Class

''' <summary>
''' Holds the event filters, sound choice, command and timeout; GetAll shares one instance among all
''' monitors it loads.
''' </summary>
Public Class Settings

   Public Property Created As Boolean
   Public Property Changed As Boolean
   Public Property Renamed As Boolean
   Public Property Deleted As Boolean
   Public Property SoundType() As SoundTypes
   Public Property CustomSound As String
   Public Property Command As String
   Public Property Argument As String

   ''' <summary>
   ''' The initial value of 3 is kept by any Settings that is never given a valid timeout.
   ''' </summary>
   Private mEventTimeOut As Integer = 3
   Public Property EventTimeOut As Integer
      Get
         Return mEventTimeOut
      End Get
      Set(ByVal value As Integer)
         ' Zero is accepted; a negative value is silently ignored, leaving the previous value.
         If value >= 0 Then
            mEventTimeOut = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' The first member, cNoSound, is the value SoundType has in a new Settings before anything is
   ''' assigned.
   ''' </summary>
   Public Enum SoundTypes
      cNoSound
      cBeep
      cDefaultSystemSound
      cCustomSound
   End Enum

End Class
