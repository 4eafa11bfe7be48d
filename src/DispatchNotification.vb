''' <summary>
''' Sends one event to every notifier passed to Init, running them in parallel with
''' Parallel.ForEach; events are ignored until Init is called, and any exception from the fan-out is
''' swallowed.
''' </summary>
Public Class DispatchNotification
    Implements INotifier

    Private mInitialized As Boolean = False
    Private mNotifiers As IList(Of INotifier)

    Public Sub Init(pNotifiers As IList(Of INotifier))
        mNotifiers = pNotifiers
        mInitialized = True
    End Sub

    Public Sub DispayEvent(p_EventInformation As EventInformation) Implements INotifier.DispayEvent
        Try
            If Not mInitialized Then
                Return
            End If

            System.Threading.Tasks.Parallel.ForEach(mNotifiers, Sub(vNotifier) vNotifier.DispayEvent(p_EventInformation))
        Catch ex As System.Exception
        End Try
    End Sub

End Class
