Public Interface IRadProcessObject

    Sub Init(ByVal sysArgs As ISystemArguments)

    ''' <summary>
    ''' RadProcessID is a Guid; IRadSubscription.RadProcessID holds the same type to point at a
    ''' process.
    ''' </summary>
    ReadOnly Property RadProcessID() As Guid
    ReadOnly Property RadProcessName() As String
    Property SubscriptionTypeId() As Constants.SubscriptionTypeIndex

    ''' <summary>
    ''' Perform the process including any delivery described
    ''' within the IRadScheduleProcess object.
    ''' </summary>
    ''' <param name="scheduleProcessItem"></param>
    ''' <remarks></remarks>
    Function RunProcess(ByVal scheduleProcessItem As IRadScheduleProcess, ByVal renreLorSchedule As IRenreLorSchedule, ByVal broadcastEvents As Boolean) As IMethodResult
    ''' <summary>
    ''' Criteria come back as IWelteLix, so they are read and set by property name.
    ''' </summary>
    Function GetCriteriaArguments() As IWelteLix
    ReadOnly Property CanSchedule() As Boolean

End Interface
