' Paging view model for PurgeTableType lists with a deleted-row toggle. SetData stores the query
' that PaginatedList then wraps with Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Partial Public Class PurgeTableTypeIndexData
  Private _queryableItems As System.Linq.IQueryable(Of PurgeTableType)

	Public Sub SetData(queryableItems As IQueryable(Of PurgeTableType))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of PurgeTableType)
		Get
			' Rebuilt on each read, with a Page of Nothing passed as 0.
			Return New PaginatedList(Of PurgeTableType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page As Integer?
	Public Property PageSize As Integer

	<DisplayName("Hide Deleted"), UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

End Class
