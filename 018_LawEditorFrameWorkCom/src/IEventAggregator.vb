''' <summary>
''' Publishes events of any type to subscribers registered through SubsribeEvent.
''' </summary>
Public Interface IEventAggregator
    Sub PublishEvent(Of TEventType)(eventToPublish As TEventType)
    Sub SubsribeEvent(subscriber As Object)

End Interface
