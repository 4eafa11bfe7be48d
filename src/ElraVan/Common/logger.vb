' Queues text entries in memory and appends them in batches to a log file from a background
' thread, using the Windows event log for its own errors and for entries it cannot write. Both
' constructor routes fill the directory, name, extension and format flags, then call Init, which
' makes sure the directory exists and starts the writer thread. AddEntry formats an entry and adds
' it to a collection shared with the writer thread, under a lock on that collection. The writer
' wakes every ten seconds and FlushLogData writes every unlogged entry, then clears the queue;
' Dispose stops the loop and runs one last flush.
Option Explicit On
Option Strict On

Imports ElraVan.FolderMonitor
Imports ElraVan.Common.StringUtilities

Namespace Global.ElraVan.Common

Friend Class Logger
  Implements IDisposable
  Private Const cMillisecondsBetweenFlushes As Integer = 10000
  Private Const cRetriesPerEntry As Integer = 3
  ''' <summary>
  ''' The queue-size warning fires when the count is at least 5000 and a multiple of 1000, so at
  ''' 5000, 6000, 7000 entries but not at 5500.
  ''' </summary>
  Private Const cWarningNumberItems As Integer = 5000
  Private Const cWarningNumberItemsIncrement As Integer = 1000
  Private Const cISODateTimeFormat As String = "yyyy-MM-dd HH:mm:ss"
  Private Const cISODateFormat As String = "yyyy-MM-dd"

  ''' <summary>
  ''' Shared between caller threads in AddEntry and the writer thread; every access locks on this
  ''' object. Collection indexing is 1-based, as the loop in FlushLogData relies on.
  ''' </summary>
  Private m_colLoggEntry As New Collection
  Private m_strLogDir As String
  Private m_strLogName As String
  Private m_blnAddDateToFileName As Boolean
  Private m_blnAddTimeStamp As Boolean
  Private m_blnAddSeparatorLine As Boolean = False
  Private m_strLogExt As String
  ''' <summary>
  ''' Together with m_strPath, this lets FlushLogData rebuild the target path once per day, so
  ''' date-stamped file names roll over at midnight.
  ''' </summary>
  Private m_dtLastLogDate As Date
  Private m_strPath As String
  Private m_TH As System.Threading.Thread
  Private m_blnStopLogging As Boolean = False

  ''' <summary>
  ''' Holds one formatted entry, whether it has been written, and how many write attempts have been
  ''' counted for it.
  ''' </summary>
  Private Class LogEntry
    Private m_strEntryText As String = ""
    Private m_blnLogged As Boolean = False
    Private m_intRetries As Integer = 0

    Public Sub New(ByVal p_strEntryText As String)
      m_strEntryText = p_strEntryText
    End Sub


    Friend ReadOnly Property EntryText() As String
      Get
        Return m_strEntryText
      End Get
    End Property

    Friend Property Logged() As Boolean
      Get
        Return m_blnLogged
      End Get
      Set(ByVal value As Boolean)
        m_blnLogged = value
      End Set
    End Property

    Friend ReadOnly Property Retries() As Integer
      Get
        Return m_intRetries
      End Get
    End Property

    ''' <summary>
    ''' Returns False only if the increment throws, which checked Integer arithmetic does on
    ''' overflow.
    ''' </summary>
    Friend Function IncrementRetries() As Boolean
      Try
        m_intRetries += 1
        Return True
      Catch e As Exception
        Return False
      End Try
    End Function
  End Class


  ''' <summary>
  ''' Exceptions are reported to the event log rather than raised, so construction never fails
  ''' toward the caller even if Init did not complete.
  ''' </summary>
  Public Sub New(ByVal p_strLogDir As String, ByVal p_strLogName As String, ByVal p_strLogExt As String, ByVal p_blnAddDateToFileName As Boolean, _
                 ByVal p_blnAddTimeStamp As Boolean, ByVal p_blnAddSeparatorLine As Boolean)

    Try
      m_strLogDir = p_strLogDir
      m_strLogName = p_strLogName
      m_strLogExt = p_strLogExt
      m_blnAddDateToFileName = p_blnAddDateToFileName
      m_blnAddTimeStamp = p_blnAddTimeStamp
      m_blnAddSeparatorLine = p_blnAddSeparatorLine
      Init()
    Catch ex As Exception
      WriteToEventLog(String.Format("{0}.{1}: {2}", Me.GetType.FullName, Reflection.MethodBase.GetCurrentMethod.Name, ex.Message))
    End Try
  End Sub

  ''' <summary>
  ''' Same as the four-argument path constructor with the date left out of the file name.
  ''' </summary>
  Public Sub New(ByVal p_strLogPath As String, ByVal p_blnAddTimeStamp As Boolean, ByVal p_blnAddSeparatorLine As Boolean)
    Me.New(p_strLogPath, False, p_blnAddTimeStamp, p_blnAddSeparatorLine)
  End Sub

  ''' <summary>
  ''' The path is split into directory, file name and extension. When an extension is found, "."
  ''' plus it is trimmed from the name, because FlushLogData appends "." and the extension again
  ''' when it builds the file path.
  ''' </summary>
  Public Sub New(ByVal p_strLogPath As String, ByVal p_blnAddDateToFileName As Boolean, ByVal p_blnAddTimeStamp As Boolean, ByVal p_blnAddSeparatorLine As Boolean)
    Try
      m_strLogDir = StringUtilities.ExtractPath(p_strLogPath)
      m_strLogName = StringUtilities.ExtractFilename(p_strLogPath)
      m_strLogExt = StringUtilities.ExtractExtension(m_strLogName)
      If m_strLogExt <> "" Then
        m_strLogName = StringUtilities.RTrimText(m_strLogName, "." & m_strLogExt, False)
      End If
      m_blnAddDateToFileName = p_blnAddDateToFileName
      m_blnAddTimeStamp = p_blnAddTimeStamp
      m_blnAddSeparatorLine = p_blnAddSeparatorLine
      Init()
    Catch ex As Exception
      WriteToEventLog(String.Format("{0}.{1}: {2}", Me.GetType.FullName, Reflection.MethodBase.GetCurrentMethod.Name, ex.Message))
    End Try
  End Sub

  ''' <summary>
  ''' The trailing backslash matters because FlushLogData concatenates directory and name with no
  ''' separator.
  ''' </summary>
  Private Sub Init()
    Try
      If Not m_strLogDir.EndsWith("\") Then
        m_strLogDir &= "\"
      End If
      CreatePath(m_strLogDir)
      CreateLogThread()
    Catch ex As Exception
      WriteToEventLog(String.Format("{0}.{1}: {2}", Me.GetType.FullName, Reflection.MethodBase.GetCurrentMethod.Name, ex.Message))
    End Try
  End Sub

  Private Function CreateLogThread() As Boolean
    Try
      m_TH = New System.Threading.Thread(AddressOf LogWriter)
      ' A background thread does not keep the process alive; entries still queued at exit reach
      ' the file only through Dispose or a completed flush.
      m_TH.IsBackground = True
      m_TH.Name = "Logger.LogWriter"
      m_TH.Start()
      Return True
    Catch ex As Exception
      WriteToEventLog(String.Format("{0}.{1}: {2}", Me.GetType.FullName, Reflection.MethodBase.GetCurrentMethod.Name, ex.Message))
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Setting the flag ends the writer loop after its current sleep; the flush here runs on the
  ''' caller's thread, and the lock in FlushLogData keeps it from overlapping a flush by the writer.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Try
      m_blnStopLogging = True
      FlushLogData()
      GC.SuppressFinalize(Me)
    Catch ex As Exception
      'do nothing!
    End Try
  End Sub

  Public Function AddEntry(ByVal p_strText As String) As Boolean
    Try
      Dim strEntry As String
      Dim entry As LogEntry
      Dim strbuEntry As New System.Text.StringBuilder

      If m_blnAddSeparatorLine Then
        ' Add separator line
        strbuEntry.Append("-----------------------------------------------" & System.Environment.NewLine)
      End If
      If m_blnAddTimeStamp Then
        ' Add time stamp
        strbuEntry.Append(String.Format("{0} {1}: ", FormatDateTime(Now, DateFormat.ShortDate), FormatDateTime(Now, DateFormat.LongTime)))
      End If
      ' Add text
      strbuEntry.Append(p_strText)
      strEntry = strbuEntry.ToString

      entry = New LogEntry(strEntry)
      ' Example: the 6000th queued entry logs a warning; the 6001st does not.
      SyncLock m_colLoggEntry
        m_colLoggEntry.Add(entry)
        If m_colLoggEntry.Count >= cWarningNumberItems AndAlso _
           m_colLoggEntry.Count Mod cWarningNumberItemsIncrement = 0 Then
          WriteToEventLog(String.Format("{0}.{1}: Warning! '{2}' entrys to be written to '{3}'!", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, m_colLoggEntry.Count, m_strPath), EventLogEntryType.Warning)
        End If
      End SyncLock
      Return True
    Catch ex As Exception
      WriteToEventLog(String.Format("{0}.{1}: {2}: {3}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message, p_strText))
      Return False
    End Try
  End Function

  ' Nur zur Verwendung durch vereinfachte Subs (mit nur einem Parameter)
  Public Sub AddEntrySub(ByVal p_strText As String)
    AddEntry(p_strText)
  End Sub

  ''' <summary>
  ''' Any exception inside one cycle is swallowed so the loop keeps running until the stop flag is
  ''' set.
  ''' </summary>
  Private Sub LogWriter()

    Try
      m_blnStopLogging = False
      While Not m_blnStopLogging
        Try
          System.Threading.Thread.Sleep(cMillisecondsBetweenFlushes)

          FlushLogData()
        Catch ex As Exception
          'do nothing
        End Try
      End While
    Catch ex As Exception
      'do nothing
    End Try
  End Sub

  Private Function FlushLogData() As Boolean
    Dim entry As LogEntry
    Dim sw As System.IO.StreamWriter = Nothing
    Try
    SyncLock m_colLoggEntry
      Dim intI As Integer
      ' Exit Try releases the lock and still runs the Finally block.
      If m_colLoggEntry.Count = 0 Then
        Exit Try
      End If

      ' The path is rebuilt on the first flush and whenever the day changes. Example: directory
      ' "D:\Logs\", name "app", date on, extension "log" gives "D:\Logs\app yyyy-MM-dd.log" with
      ' today's date.
      If m_dtLastLogDate <> Now.Date Or m_strPath = "" Then
        m_strPath = m_strLogDir & m_strLogName
        'add date to log file name
        If m_blnAddDateToFileName Then
          m_strPath &= " " & Format(Now, cISODateFormat)
        End If
        'add log extension, if available
        m_strPath &= "." & m_strLogExt
        m_dtLastLogDate = Now.Date
      End If
      For intI = 1 To m_colLoggEntry.Count
        entry = CType(m_colLoggEntry(intI), LogEntry)
        If Not entry.Logged Then
          ' Retries are counted before writing, and the file is opened at the first write, so a
          ' file that cannot be opened counts as that entry's failed write. An entry whose write
          ' failed stays in the queue when the exception skips Clear, and is tried again next
          ' flush. On its fourth pass it goes to the event log instead of the file.
          entry.IncrementRetries()
          If entry.Retries > cRetriesPerEntry Then
            entry.Logged = True
            WriteToEventLog(String.Format("{0}.{1}: Unable to write '{2}' to '{3}'!", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, entry.EntryText, m_strPath), EventLogEntryType.Error)
          Else
            ' The file is opened only when there is something to write, so a pass holding only
            ' exhausted entries opens no file.
            If sw Is Nothing Then sw = System.IO.File.AppendText(m_strPath)
            sw.WriteLine(entry.EntryText)
            entry.Logged = True
          End If
        End If
      Next
      If sw IsNot Nothing Then sw.Flush()
      If m_colLoggEntry.Count >= cWarningNumberItems Then
        WriteToEventLog(String.Format("{0}.{1}: '{2}' entrys written to '{3}'!", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, m_colLoggEntry.Count, m_strPath), EventLogEntryType.Information)
      End If
      ' Reached only when no exception occurred, so entries that were already marked Logged are
      ' removed only together with the rest of the queue.
      m_colLoggEntry.Clear()
    End SyncLock
    Catch ex As Exception
      WriteToEventLog(String.Format("{0}.{1}: {2}", Me.GetType.FullName, System.Reflection.MethodBase.GetCurrentMethod.Name, ex.Message))
    Finally
      ' Closing happens even after an error; failures while closing are ignored.
      Try
        If Not sw Is Nothing Then
          sw.Close()
        End If
      Catch
      End Try
    End Try
  End Function

  ''' <summary>
  ''' Creates the directory and any missing parents by recursing on the parent first. Example:
  ''' "D:\Logs\App\" is trimmed to "D:\Logs\App", the parent "D:\Logs\" recurses to "D:\", which
  ''' trims to "D:" and stops; then Logs and App are created in that order.
  ''' </summary>
  Private Function CreatePath(ByVal strPath As String) As Boolean
    Try
      If strPath = "" Then
        Return False
      End If
      ' A bare drive such as "D:" ends the recursion, since it cannot be created.
      If Len(strPath) = 2 And Right(strPath, 1) = ":" Then
        Return False
      End If
      strPath = RemovePathEnding(strPath)

      Dim oDirInfo As New System.IO.DirectoryInfo(strPath)
      If Not oDirInfo.Exists Then
        ' Recursion, um auch nicht existierende Unterverzeichnisse zu behandeln!
        CreatePath(ExtractPath(strPath))
        oDirInfo.Create()
      End If

      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  Private Function RemovePathEnding(ByVal strPath As String) As String
    If strPath <> "" Then
      Return strPath.TrimEnd("\"c)
    End If
    Return strPath
  End Function

  ''' <summary>
  ''' This private version is the one CreatePath calls. InStrRev gives a 1-based position and Left
  ''' keeps the backslash, so "D:\Logs" at position 3 returns "D:\"; a path with no backslash
  ''' returns "", which also ends the recursion.
  ''' </summary>
  Private Function ExtractPath(ByVal strPath As String) As String
    Dim intPos As Integer
    intPos = InStrRev(strPath, "\")
    If intPos > 0 Then
      Return Left(strPath, intPos)
    Else
      Return ""
    End If
  End Function


  ''' <summary>
  ''' Shared so it can be used from any code path, including the constructors before setup finishes.
  ''' The source "Elravan" is registered on first use; any failure returns False instead of
  ''' throwing, so reporting an error never raises a new one.
  ''' </summary>
  Friend Shared Function WriteToEventLog(ByVal p_strText As String, Optional ByVal EventLogType As System.Diagnostics.EventLogEntryType = EventLogEntryType.Error) As Boolean
    Try
      Dim strEventLogSource As String
      strEventLogSource = "Elravan"
      If Not EventLog.SourceExists(strEventLogSource) Then
        EventLog.CreateEventSource(strEventLogSource, strEventLogSource)
      End If
      EventLog.WriteEntry(strEventLogSource, p_strText, EventLogType)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

End Class

End Namespace
