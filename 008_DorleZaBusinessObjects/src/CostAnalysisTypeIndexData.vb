' Holds the state of a paged cost analysis type list: a query given through SetData, plus page,
' page size and a hide-deleted flag, from which PaginatedList builds a page.
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports System.ComponentModel

Public Class CostAnalysisTypeIndexData

	Private _queryableItems  As IQueryable(Of CostAnalysisType)

	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean

	''' <summary>
	''' Call this before reading PaginatedList, because that property passes the stored query
	''' straight to the PaginatedList constructor.
	''' </summary>
	Sub SetData(queryableItems As IQueryable(Of CostAnalysisType))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of CostAnalysisType)
		Get
			' A new list is built on every read, and a Page of Nothing is passed as 0.
			Return New PaginatedList(Of CostAnalysisType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property

	Public Property Page As Integer?
		Get
			Return _page
		End Get
		Set(value As Integer?)
			_page = value
		End Set
	End Property

	Public Property PageSize As Integer
		Get
			Return _pageSize
		End Get
		Set(value As Integer)
			_pageSize = value
		End Set
	End Property

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
		Get
			Return _hideDeleted
		End Get
		Set(value As Boolean)
			_hideDeleted = value
		End Set
	End Property

End Class
