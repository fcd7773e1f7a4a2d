' Holds a driver query plus paging and filter values, and builds a paginated driver list from them
' when read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DriverIndexData
	Private _queryableItems As IQueryable(Of Driver)
	Public Sub SetData(queryableItems As IQueryable(Of Driver))
		_queryableItems = queryableItems
	End Sub
	Public ReadOnly Property PaginatedList As PaginatedList(Of Driver)
		Get
			' Each read builds a new list from the query last given to SetData; an unset Page is
			' passed as 0.
			Return New PaginatedList(Of Driver)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page() as Integer?
	Public Property PageSize() as Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted as Boolean

	<DisplayName("Transport Company")>
	Public Property TransportCompanyId As Integer
End Class
