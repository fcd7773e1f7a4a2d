' Holds a query of payroll export formats together with paging settings and a hide-deleted flag,
' and wraps them into a paginated list on request.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PayrollExportFormatIndexData

	Private _queryableItems As IQueryable(Of PayrollExportFormat)
	Private _page As Nullable(Of Integer)
	Private _pageSize As Integer
	Private _hideDeleted As Boolean

	Public Sub SetData(queryableItems As IQueryable(Of PayrollExportFormat))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of PayrollExportFormat)
		Get
			' A new list is built on every read, so it reflects the current page, size and query.
			' A null Page becomes 0, and if SetData was never called, Nothing is passed as the
			' query.
			Return New PaginatedList(Of PayrollExportFormat)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page As Nullable(Of Integer)
		Get
			Return _page
		End Get
		Set(value As Nullable(Of Integer))
			_page = value
		End Set
	End Property

	Public Property PageSize() As Integer
		Get
			Return _pageSize
		End Get
		Set(ByVal value As Integer)
			_pageSize = value
		End Set
	End Property

	''' <summary>
	''' The flag is only stored here and does not filter the query passed to PaginatedList.
	''' </summary>
	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
		Get
			Return _hideDeleted
		End Get
		Set(ByVal value As Boolean)
			_hideDeleted = value
		End Set
	End Property
End Class
