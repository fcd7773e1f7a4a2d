' Holds a queryable set of palletise modes with paging settings and a hide-deleted flag, and
' builds a fresh page from them on each read of PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PalletiseModeIndexData

	Dim _queryableItems As IQueryable(Of PalletiseMode)
	Dim _page As Integer?
	Dim _pageSize As Integer
	Dim _hideDeleted As Boolean

	Public Sub New()

	End Sub

	''' <summary>
	''' Call this before reading PaginatedList, which pages whatever query was stored here.
	''' </summary>
	Public Sub SetData(queryableItems As IQueryable(Of PalletiseMode))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of PalletiseMode)
		Get
			' A null Page becomes 0 through GetValueOrDefault; PageSize passes through unchanged.
			Return New PaginatedList(Of PalletiseMode)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
		Set(ByVal value As Boolean)
			_hideDeleted = value
		End Set
	End Property
End Class
