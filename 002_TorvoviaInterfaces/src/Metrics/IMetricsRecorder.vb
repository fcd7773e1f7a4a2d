' Takes a user name in Init, collects metrics by activity or as a MetricItem, and writes them with
' SaveMetrics.
Namespace Metrics

    Public Interface IMetricsRecorder
        Sub Init(ByVal userName As String)
        Sub AddMetric(ByVal activity As Constants.ApplicationMetricActivityIndex, ByVal objectName As String, ByVal formId As Guid)
        Sub AddMetric(ByVal item As MetricItem)
        Sub SaveMetrics()
    End Interface
End Namespace
