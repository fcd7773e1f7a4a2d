' Holds a stored query of mapping group types together with paging settings, and turns them into a
' paginated list whenever that list is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomFileFormatMappingGroupTypeIndexData

	Private _queryableItems As IQueryable(Of CustomFileFormatMappingGroupType)

	Public Sub SetData(queryableItems As IQueryable(Of CustomFileFormatMappingGroupType))
		_queryableItems = queryableItems

	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of CustomFileFormatMappingGroupType)
		Get
			' A new list is built on every read. A null Page is passed as 0. SetData must be
			' called first, or the stored query is still Nothing.
			Return new PaginatedList(Of CustomFileFormatMappingGroupType)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Public Property Page As Integer?

	Public Property PageSize As Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

End Class
