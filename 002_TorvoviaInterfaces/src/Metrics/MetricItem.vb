Namespace Metrics

  ''' <summary>
  ''' One recorded use of the application: what happened, to which object or form, and when.
  ''' </summary>
  Public Class MetricItem

    Public Sub New(ByVal activity As Constants.ApplicationMetricActivityIndex, ByVal objectName As String, Optional ByVal formId As Guid = Nothing)
      Me.Activity = activity
      Me.ObjectName = objectName
      Me.FormId = formId
      Me.Dated = Date.Now
    End Sub

    Public ReadOnly Property Activity As Constants.ApplicationMetricActivityIndex
    Public ReadOnly Property ObjectName As String
    Public ReadOnly Property FormId As Guid
    Public ReadOnly Property Dated As Date
    Public Property OptionalDetail As String = String.Empty

  End Class
End Namespace
