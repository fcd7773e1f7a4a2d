' Serves as the default base for schedulable process objects; subclasses override its Overridable
' members. Init stores the system arguments that CalcNextDueAndUpdateLastRun later passes to
' ScheduleProcess, so Init must run first. By default the identity properties return empty values,
' RunProcess reports Complete without doing any work, and CanSchedule is true.
Imports Torvovia.Interfaces

Public Class BaseInternalProcess : Implements IRadProcessObject

  Public mSysArgs As ISystemArguments
  Private _SubscriptionTypeId As Constants.SubscriptionTypeIndex = CType(3, Constants.SubscriptionTypeIndex)

  Public Overridable ReadOnly Property RadProcessID As Guid Implements IRadProcessObject.RadProcessID
    Get
      Return Guid.Empty
    End Get
  End Property
  Public Overridable ReadOnly Property RadProcessName As String Implements IRadProcessObject.RadProcessName
    Get
      Return String.Empty
    End Get
  End Property

  Public Overridable Sub Init(sysArgs As ISystemArguments) Implements IRadProcessObject.Init
    mSysArgs = sysArgs
  End Sub

  Public Overridable Function RunProcess(scheduleProcessItem As IRadScheduleProcess, renreLorSchedule As IRenreLorSchedule, broadcastEvents As Boolean) As IMethodResult Implements IRadProcessObject.RunProcess
    Return New MethodResult With {.Result = Interfaces.IMethodResult.MethodResultStatus.Complete}
  End Function

  Public Function GetCriteriaArguments() As IWelteLix Implements IRadProcessObject.GetCriteriaArguments
    Return Nothing
  End Function

  Public Property SubscriptionTypeId As Constants.SubscriptionTypeIndex Implements IRadProcessObject.SubscriptionTypeId
    Get
      Return _SubscriptionTypeId
    End Get
    Set(value As Constants.SubscriptionTypeIndex)
    End Set
  End Property

  ''' <summary>
  ''' Passes the arguments stored by Init to ScheduleProcess.CalcNextDueAndUpdateLastRun, along with
  ''' the given process and the broadcast flag, and returns its result unchanged.
  ''' </summary>
  Public Function CalcNextDueAndUpdateLastRun(process As IRadScheduleProcess, broadcastEvents As Boolean) As IMethodResult
    Return ScheduleProcess.CalcNextDueAndUpdateLastRun(mSysArgs, process, broadcastEvents)
  End Function

  Public Overridable ReadOnly Property CanSchedule As Boolean Implements IRadProcessObject.CanSchedule
    Get
      Return True
    End Get
  End Property
End Class
