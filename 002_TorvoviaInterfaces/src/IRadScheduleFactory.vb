' Lists the schedule processes that are due, and logs against a process from an exception, an
' IMethodResult, or a message with an importance level.
Imports System.Collections.Generic

Public Interface IRadScheduleFactory

    Function GetScheduleProcessesDue() As List(Of IRadScheduleProcess)
    Sub AddLogItem(ByVal schedProcess As IRadScheduleProcess, ByVal ex As Exception)
    Sub AddLogItemProcessResult(ByVal schedProcess As IRadScheduleProcess, ByVal methodResult As IMethodResult)
    Sub AddLogItem(ByVal schedProcess As IRadScheduleProcess, ByVal message As String, ByVal importance As Constants.ScheduleLogImportanceIndex)

End Interface
