''' <summary>
''' Callback through which a monitor reports that its status has changed.
''' </summary>
Public Interface IDisplayStatus

   Sub StatusChanged(ByVal pMonitor As IMonitor)

End Interface
