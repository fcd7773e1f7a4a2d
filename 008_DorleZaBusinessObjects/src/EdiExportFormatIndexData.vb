' Keeps an EdiExportFormat query with the page number, page size and a hide-deleted checkbox
' value, then wraps the query in a PaginatedList whenever PaginatedList is read.
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class EdiExportFormatIndexData
	Private _queryableItems As IQueryable(Of EdiExportFormat)

	Public Sub SetData(ByVal queryableItems As IQueryable(Of EdiExportFormat))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of EdiExportFormat)
		Get
			' SetData must run first. A new list is built on every read, and a null Page is passed
			' as 0.
			Return New PaginatedList(Of EdiExportFormat)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page As Integer?

	Public Property PageSize As Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
End Class
