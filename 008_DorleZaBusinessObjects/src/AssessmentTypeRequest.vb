''' <summary>
''' Data holder for an assessment type request and its attribute entries.
''' </summary>
Public Class AssessmentTypeRequest
    Public Property AssessmentTypeId As Integer
    Public Property FacilityCode As String
    Public Property Summary As Boolean
    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so items can be added directly.
    ''' </summary>
    Public Property Attributes As List(Of AttributeRequest) = New List(Of AttributeRequest)
End Class
