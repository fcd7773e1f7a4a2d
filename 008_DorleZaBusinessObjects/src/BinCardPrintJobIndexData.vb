' Holds the paging and filter settings for a list of bin card print jobs and turns a query passed
' to SetData into a PaginatedList. SetData must be called before PaginatedList is read.
' HideDeleted, HarvestEventId and PackerId are only stored and are not applied to the query here.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class BinCardPrintJobIndexData

#Region " Private Fields "

	Private _queryableItems As IQueryable(Of BinCardPrintJob)


	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean
	Private _harvestEventId As Integer
	Private _packerId As Integer
#End Region

#Region " Public Methods "

	''' <summary>
	''' Replaces any earlier query. The query is stored, not run, so it is evaluated only when
	''' PaginatedList is read.
	''' </summary>
	Public Sub SetData(queryableItems As IQueryable(Of BinCardPrintJob))
		_queryableItems = queryableItems
	End Sub

#End Region

#Region " Properties "

	Public ReadOnly Property PaginatedList As PaginatedList(Of BinCardPrintJob)
		Get
			' Builds a new list on every read. A Nothing Page becomes 0, so Page Nothing with
			' PageSize 20 passes 0 and 20.
			Return New PaginatedList(Of BinCardPrintJob)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
	<DisplayName("Harvest Event")>
	Public Property HarvestEventId As Integer
		Get
			Return _harvestEventId
		End Get
		Set(value As Integer)
			_harvestEventId = value
		End Set
	End Property

	<DisplayName("Packer")>
	Public Property PackerId As Integer
		Get
			Return _packerId
		End Get
		Set(value As Integer)
			_packerId = value
		End Set
	End Property

#End Region

End Class
