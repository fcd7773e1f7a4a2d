''' <summary>
''' Generic handler for one INotification type that returns an IMethodResult for each notification.
''' </summary>
Public Interface INotificationHandler(Of TNotification As INotification)

  Function Handle(notification As TNotification) As IMethodResult

End Interface
