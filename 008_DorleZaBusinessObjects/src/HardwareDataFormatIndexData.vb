' Holds the state of a paged list of hardware data formats: a caller hands over a query with
' SetData, sets Page and PageSize, and each read of PaginatedList builds a new page from those
' values.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class HardwareDataFormatIndexData
	Private _queryableItems As IQueryable(Of HardwareDataFormat)
	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean

	Public Sub New()

	End Sub

	Public Sub SetData(queryableItems As IQueryable(Of HardwareDataFormat))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of HardwareDataFormat)
		Get
			' A null Page is passed as 0 through GetValueOrDefault; SetData must run before this
			' is read, or the query passed here is Nothing.
			Dim myNewPaginatedList As New PaginatedList(Of HardwareDataFormat)(_queryableItems, Page.GetValueOrDefault(), PageSize)
			Return myNewPaginatedList
		End Get
	End Property

	Public Property Page As System.Nullable(Of Integer)
		Get
			Return _page
		End Get
		Set(value As System.Nullable(Of Integer))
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
