' Logging contract accepting either a LogInfo object or plain text.
Namespace Log

   Public Interface ILogger

      Sub Log(ByVal pInfo As LogInfo)
      Sub Log(ByVal pText As String)

   End Interface

End Namespace
