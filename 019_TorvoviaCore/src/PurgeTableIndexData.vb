' Paging view model for PurgeTable lists, with a deleted-row toggle and a type filter. SetData
' must supply the query before PaginatedList is read, because PaginatedList wraps that query with
' Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Partial Public Class PurgeTableIndexData
  Private _queryableItems As System.Linq.IQueryable(Of PurgeTable)

	Public Sub SetData(queryableItems As IQueryable(Of PurgeTable))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of PurgeTable)
		Get
			Return New PaginatedList(Of PurgeTable)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page As Integer?
	Public Property PageSize As Integer

	''' <summary>
	''' UIHint selects the CheckBox editor template for this flag.
	''' </summary>
	<DisplayName("Hide Deleted"), UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

	<DisplayName("Type")>
	Public Property PurgeTableTypeID As Integer

End Class
