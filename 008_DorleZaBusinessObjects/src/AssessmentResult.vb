''' <summary>
''' Plain data classes that describe assessment results as a tree: an AssessmentResult holds
''' assessments, each assessment holds images, attributes and finding type groups, and each group
''' holds findings that carry their own images. The classes hold no logic, and every list property
''' starts as Nothing until a caller assigns it.
''' </summary>
Public Class AssessmentResult
	Public Property AssessmentTypeId As Integer
	Public Property Summary As Boolean
	Public Property TotalSampleSize() As Integer
	Public Property Assessments() As List(Of Assessment)

End Class

Public Class Assessment

	Public Property AssessmentId As Integer
	Public Property ResultSetItem As String
	Public Property Images() As List(Of ReportImage)
	Public Property Attributes() As List(Of AssessmentAttribute)
	Public Property FindingTypeGroups() As List(Of Findingtypegroup)
End Class

Public Class AssessmentAttribute
	''' <summary>
	''' Nullable, so an attribute can exist without a type id.
	''' </summary>
	Public Property AttributeTypeId As Integer?
	Public Property AttributeTypeDescription() As String
	Public Property Attribute() As String
	Public Property AttributeTypeSortOrder() As Integer
End Class

Public Class Findingtypegroup
	Public Property FindingTypeGroupDescription() As String
	Public Property FindingTypeGroupSortOrder() As Integer
	Public Property Findings() As List(Of Finding)

End Class
Public Class Finding
	Public Property FindingTypeId As Integer
	Public Property FindingTypeDescription() As String
	Public Property FindingTypeSortOrder() As Integer
	Public Property ExcludeFromSummary As Boolean
	Public Property esr As String
	''' <summary>
	''' Nullable, so Nothing marks a finding with no numeric value, distinct from zero.
	''' </summary>
	Public Property FindingValueNumeric As [Decimal]?
	Public Property ResultSetItem As String
	Public Property ResultSetItemColour As String
	Public Property Images() As List(Of ReportImage)
End Class
Public Class ReportImage
	''' <summary>
	''' Short description of the image or caption.
	''' </summary>
	Public Property Name() As String
	''' <summary>
	''' Location of the image
	''' </summary>
	Public Property Filepath() As String
	Public Property Notes() As String

End Class
