' Carries paging values and filter choices for an index of row-to-height-racking links, and builds
' a PaginatedList from the query that SetData last stored.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class LocationRowToLocationHeightRackingIndexData

	Private _queryableItems As IQueryable(Of LocationRowToLocationHeightRacking)
	Public Sub SetData(queryableItems As IQueryable(Of LocationRowToLocationHeightRacking))
		_queryableItems = queryableItems
	End Sub
	Public ReadOnly Property PaginatedList As PaginatedList(Of LocationRowToLocationHeightRacking)
		Get
			' A new list is built on each read. An unset Page is passed as 0 through
			' GetValueOrDefault.
			Return New PaginatedList(Of LocationRowToLocationHeightRacking)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property
	Public Property Page As Integer?
	Public Property PageSize As Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

	<DisplayName("Location Row")>
	Public Property LocationRowId As Integer

	<DisplayName("Location Height Racking")>
	Public Property LocationHeightRackingId As Integer
End Class
