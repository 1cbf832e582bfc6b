''' <summary>
''' Receives events of one type TEventType through OnEventHandler.
''' </summary>
Public Interface ISubscriber(Of TEventType)
    Sub OnEventHandler(e As TEventType)

End Interface
