''' <summary>
''' IRadProcessObject.RunProcess receives this interface. ProcessSendTo returns only a Boolean
''' per delivery.
''' </summary>
Public Interface IRenreLorSchedule

    ''' <summary>
    ''' Process as described within the IRadDeliveryArguments.
    ''' </summary>
    ''' <param name="deliveryArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ProcessSendTo(ByVal deliveryArgs As IRadDeliveryArguments) As Boolean
    ReadOnly Property ScheduleFactory() As IRadScheduleFactory

    ''' <summary>
    ''' Runs every scheduled process that is due.
    ''' </summary>
    Sub RunScheduledProcesses()
    Function RunScheduledProcess(ByVal scheduleProcessId As Integer, ByVal broadcastEvents As Boolean) As IMethodResult

End Interface
