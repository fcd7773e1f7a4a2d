' Holds an index page's filter settings plus a packrun summary query, and pages that query on
' demand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackrunSummaryIndexData

	Dim _queryableItems As IQueryable(Of PackrunSummary)

	''' <summary>
	''' The query stays Nothing until this is called.
	''' </summary>
	Public Sub SetData(queryableItems As IQueryable(Of PackrunSummary))
		_queryableItems = queryableItems
	End Sub

	ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PackrunSummary)
		Get
			' Builds a new list on every read, so Page and PageSize changes apply at once; an
			' unset Page passes 0.
			Return New Torvovia.Core.Helpers.PaginatedList(Of PackrunSummary)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Property Page As Integer?

	Property PageSize As Integer

	<DisplayName("Hide Deleted")> <UIHint("CheckBox")> Property HideDeleted As Boolean

	<DisplayName("Packrun")> Property PackrunId As Integer
	<DisplayName("Product")> Property ProductId As Integer

End Class
