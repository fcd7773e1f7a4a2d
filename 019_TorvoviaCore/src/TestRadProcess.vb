Imports Torvovia.Interfaces

''' <summary>
''' A test Internal Process for debugging purposes to test the process settings stored in the DB
''' </summary>
Public Class TestRadProcess
    Inherits BaseInternalProcess

#Region "Base Process code"

    Public Overrides Sub Init(ByVal sysArgs As ISystemArguments)
        MyBase.Init(sysArgs)

    End Sub

    Public Overrides ReadOnly Property RadProcessID As Guid
        Get
            ' This fixed id must stay unchanged so the process settings stored in the database
            ' keep matching this process.
            Return New Guid("5c8c11ff-e082-45ae-a041-e6436a85f673")
        End Get
    End Property

    Public Overrides ReadOnly Property RadProcessName As String
        Get
            Return "Internal Process Test"
        End Get
    End Property

    Public Overrides Function RunProcess(scheduleProcessItem As IRadScheduleProcess, renreLorSchedule As IRenreLorSchedule, broadcastEvents As Boolean) As IMethodResult
        ' Does no real work: it only calculates the next due time and records the last run,
        ' and renreLorSchedule is not used.
        Return CalcNextDueAndUpdateLastRun(scheduleProcessItem, broadcastEvents)
    End Function

#End Region

End Class
