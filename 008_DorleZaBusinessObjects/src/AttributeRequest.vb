''' <summary>
''' Pairs an attribute type id with its value as text, as an entry of
''' AssessmentTypeRequest.Attributes.
''' </summary>
Public Class AttributeRequest
    Public Property AttributeTypeId As Integer
    Public Property AttributeValue As String
End Class
