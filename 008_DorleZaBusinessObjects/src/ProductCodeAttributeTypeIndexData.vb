' Holds the state for a paged list of product code attribute types: SetData stores a query, and on
' each read it is combined with the page number and page size into a paginated list.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ProductCodeAttributeTypeIndexData

	Private _queryableItems As IQueryable(Of ProductCodeAttributeType)
	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean


	Public Sub SetData(queryableItems As IQueryable(Of ProductCodeAttributeType))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList() As PaginatedList(Of ProductCodeAttributeType)
		Get
			' A new list is built on every read. A null Page is passed as 0. If SetData was not
			' called first, the query passed is Nothing.
			Return New PaginatedList(Of ProductCodeAttributeType)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Public Property Page() As Integer?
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
