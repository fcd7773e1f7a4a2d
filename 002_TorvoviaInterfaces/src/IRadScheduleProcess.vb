''' <summary>
''' A scheduled process with a read-only id and subscription, and a settable subscription id.
''' </summary>
Public Interface IRadScheduleProcess

    ReadOnly Property ScheduleProcessId() As Int32
    ReadOnly Property Subscription() As IRadSubscription
    Property SubscriptionId() As Int32


End Interface
