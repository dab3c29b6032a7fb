''' <summary>
''' Contiene gli eventi generati.
''' </summary>
Public Class EventListner
    ''' <summary>
    ''' Costruttore di classe.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Lista degli observer che possono subire l'evento.
    ''' </summary>
    Private Listner As New List(Of IObserver)()
    ''' <summary>
    ''' Metodo che aggiunge nella lista l'observer.
    ''' </summary>
    ''' <param name="Observer">Observer da aggiungere.</param>
    Public Sub AddListner(ByVal Observer As IObserver)
        ' No duplicate check: an observer added twice is notified twice.
        Listner.Add(Observer)
    End Sub
    ''' <summary>
    ''' Metodo che rimuove un observer dalla lista passando l'istanza.
    ''' </summary>
    ''' <param name="observer">Istanza dell'observer da rimuovere</param>
    Public Sub RemoveListner(ByVal observer As IObserver)
        ' Removes only the first match; does nothing if absent.
        Listner.Remove(observer)
    End Sub
    ''' <summary>
    ''' Metodo pubblico invocabile dalle classi contenenti gli eventi per inviare la notifica all'Observer.
    ''' </summary>
    ''' <param name="EventToHandle">Classe inviata, l'Observer la parsera in base alla propria implementazione.</param>
    <DebuggerStepThrough>
    Public Sub Notify(EventToHandle As Object)
        ' A copy is iterated, so handlers may add or remove listeners; an exception stops the
        ' remaining notifications.
        Listner.ToList().ForEach(Sub(observer) observer.HandleEvent(EventToHandle))
    End Sub
End Class
