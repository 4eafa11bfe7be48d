''' <summary>
''' A notifier that shows the event on the screen.
''' </summary>
Public Interface IVisualNotifier
    Inherits INotifier
End Interface
