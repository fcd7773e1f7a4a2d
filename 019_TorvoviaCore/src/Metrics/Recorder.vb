' Buffers application usage metrics in memory and writes them to the database in batches. Init
' must run first. Only when the registry enables metrics does it purge old records, start a new
' session id, load the active activities and mark the recorder initialised. Until then, AddMetric
' and SaveMetrics do nothing. AddMetric keeps only items whose activity is active and flushes once
' the count passes the configured threshold.
Imports System.Data
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Interfaces.Metrics

Namespace Metrics
    Partial Public Class Recorder
        Implements IMetricsRecorder
        Private SysArgs As ISystemArguments
        Dim Initialised As Boolean
        Dim UserName As String
        Dim SessionId As Guid
        ''' <summary>
        ''' A snapshot of active activities taken in Init. Activities switched on or off later are
        ''' not seen by this instance.
        ''' </summary>
        Dim ActiveActivities As DataTable
        Dim Items As List(Of MetricItem)
        Dim ItemCounter As Integer
        Dim WriteToDbAfterNRecordings As Integer
        Dim AppMetric As ApplicationMetric

        Public Sub New(sysArgs As ISystemArguments)
            Me.SysArgs = sysArgs
        End Sub

        Public Sub Init(userName As String) Implements IMetricsRecorder.Init
            Me.UserName = userName
            With New AppRegistry(SysArgs)
                If .AppMetricsEnabled Then
                    AppMetric = New ApplicationMetric(SysArgs)
                    WriteToDbAfterNRecordings = .WriteToDbAfterNRecordings
                    AppMetric.CleanUp(.KeepRecordingForNDays)
                    ' A new session id for each Init, so every metric saved by this instance
                    ' shares one session.
                    SessionId = Guid.NewGuid
                    Dim fa = New ApplicationMetricActivity.FilterArguments()
                    fa.Active("=") = True
                    ActiveActivities = New ApplicationMetricActivity(SysArgs).ListAsDataTable(fa)
                    ItemsReset()
                    Initialised = True
                End If
            End With
        End Sub
        Private Sub ItemsReset()
            Items = New List(Of MetricItem)
            ItemCounter = 0
        End Sub
        Private Function ActivityIsActive(activity As ApplicationMetricActivityIndex) As Boolean
            ' Uses a DataTable.Select row filter on the numeric activity id. Any matching row
            ' means the activity is active.
            Return ActiveActivities.Select($"ApplicationMetricActivityId={CInt(activity)}").Length > 0
        End Function
        Public Sub AddMetric(activity As ApplicationMetricActivityIndex, objectName As String, formId As Guid) Implements IMetricsRecorder.AddMetric
            AddMetric(New MetricItem(activity, objectName, formId))
        End Sub
        Public Sub AddMetric(item As MetricItem) Implements IMetricsRecorder.AddMetric
            If Initialised AndAlso ActivityIsActive(item.Activity) Then
                Items.Add(item)
                ItemCounter += 1
                ' The check uses ">", so with a threshold of 50 the 51st buffered item triggers a
                ' save of all 51. Items below the threshold stay in memory until SaveMetrics is
                ' called directly.
                If ItemCounter > WriteToDbAfterNRecordings Then
                    SaveMetrics()
                End If
            End If
        End Sub
        ''' <summary>
        ''' Writes each buffered item as a new row, with the product, machine, user and session
        ''' filled in here. The buffer is cleared only after the loop finishes.
        ''' </summary>
        Public Sub SaveMetrics() Implements IMetricsRecorder.SaveMetrics
            If Initialised Then
                Dim product As String = My.Application.Info.ProductName
                Dim machine As String = System.Environment.MachineName
                With AppMetric
                    .SkipDbUniquesness = True
                    For Each item In Items
                        .AddNew()
                        .Dated = item.Dated
                        .ProductName = product
                        .MachineName = machine
                        .UserName = UserName
                        .ApplicationMetricActivityId = CInt(item.Activity)
                        .ObjectName = item.ObjectName
                        .OptionalDetail = item.OptionalDetail
                        .SessionId = SessionId
                        .FormId = item.FormId
                        .DeletedDate = EmptyDateValue
                        .SaveRecord(False)
                    Next
                End With
                ItemsReset()
            End If
        End Sub


    End Class
End Namespace
