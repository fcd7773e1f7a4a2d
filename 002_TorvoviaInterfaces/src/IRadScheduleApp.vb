''' <summary>
''' Runs scheduled processes from a string array, whereas IRenreLorSchedule's overload takes none.
''' </summary>
Public Interface IRadScheduleApp

    Sub RunScheduledProcesses(ByVal cmdArgs() As String)

End Interface
