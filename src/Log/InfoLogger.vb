Namespace Log

   ''' <summary>
   ''' Writes time-stamped lines to FolderMonitor.log beside FolderMonitor.xml, for example
   ''' LocalApplicationData\ElraVan\FolderMonitor\FolderMonitor.log.
   ''' </summary>
   Public Class InfoLogger
      Implements ILogger, IDisposable

      Private mLogger As Common.Logger

      Public Sub New()
         mLogger = New Common.Logger(String.Format("{0}\ElraVan\FolderMonitor\FolderMonitor.log", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)), True, False)
      End Sub

      Public Sub Log(ByVal pInfo As LogInfo) Implements ILogger.Log
         Log(pInfo.ToString())
      End Sub

      Public Sub Log(ByVal pText As String) Implements ILogger.Log
         mLogger.AddEntry(pText)
      End Sub

      ''' <summary>
      ''' Writes the lines still queued.
      ''' </summary>
      Public Sub Dispose() Implements IDisposable.Dispose
         mLogger.Dispose()
      End Sub

   End Class

End Namespace
