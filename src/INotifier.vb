''' <summary>
''' Single-method contract that receives one EventInformation value per call.
''' </summary>
Public Interface INotifier
   Sub DispayEvent(ByVal p_EventInformation As EventInformation)
End Interface
