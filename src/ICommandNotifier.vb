''' <summary>
''' A notifier that runs a command for the event.
''' </summary>
Public Interface ICommandNotifier
    Inherits INotifier
End Interface
