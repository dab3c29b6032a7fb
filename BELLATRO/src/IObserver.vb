''' <summary>
''' Riceve le notifiche inviate da EventListner.
''' </summary>
Public Interface IObserver
    Sub HandleEvent(EventToHandle As Object)
End Interface
