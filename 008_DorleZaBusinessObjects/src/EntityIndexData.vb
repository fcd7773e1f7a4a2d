' Holds an entity query together with paging and filter settings; SetData must run before
' PaginatedList is read, because each read wraps the stored query in a new PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class EntityIndexData
	Private _queryableItems As IQueryable(Of Entity)
	Public Sub SetData(queryableItems As IQueryable(Of Entity))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList() As PaginatedList(Of Entity)
		Get
			' An unset Page is passed on as 0.
			Return New PaginatedList(Of Entity)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page() As Integer?
	Public Property PageSize() As Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted() As Boolean
	<DisplayName("Type")>
	Public Property EntityTypeId() As Integer

End Class
