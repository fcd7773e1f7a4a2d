' Stores a queryable set of production plan template lines with paging and filter inputs, and
' wraps the set in a PaginatedList when read; call SetData first.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


Public Class ProductionPlanTemplateLineIndexData

	Private _queryableItems As IQueryable(Of ProductionPlanTemplateLine)

	Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductionPlanTemplateLine))
		_queryableItems = queryableItems
	End Sub

	' output for paginated data
	Public ReadOnly Property PaginatedList() As PaginatedList(Of ProductionPlanTemplateLine)
		Get
			' A null Page is passed as 0, and each read builds a new PaginatedList.
			Return New PaginatedList(Of ProductionPlanTemplateLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	' Input for sorting / paging
	Public Property Page() As Integer?
	Public Property PageSize() As Integer

	' filters
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

	''' <summary>
	''' These filter values are only stored; nothing here applies them to the query.
	''' </summary>
	<DisplayName("Production Plan Template")>
	Public Property ProductionPlanTemplateId As Integer

	<DisplayName("Product")>
	Public Property ProductId As Integer

End Class
