Namespace Log

   ''' <summary>
   ''' A structured log entry; InfoLogger writes its text.
   ''' </summary>
   Public Class LogInfo
   End Class

End Namespace
