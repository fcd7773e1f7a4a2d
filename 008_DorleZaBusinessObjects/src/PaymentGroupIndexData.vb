''' <summary>
''' Holds the inputs of a paged payment group listing: SetData stores the query, Page and PageSize
''' pick the slice, and PaginatedList wraps them in a new page object each time it is read.
''' </summary>
Public Class PaymentGroupIndexData
	Private _queryableItems As IQueryable(Of PaymentGroup)
	Private _page As Integer?
	Private _pageSize As Integer
	Private _hideDeleted As Boolean

	Public Sub SetData(queryableItems As IQueryable(Of PaymentGroup))
		_queryableItems = queryableItems
	End Sub
	ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PaymentGroup)
		Get
			' An unset Page passes 0 through GetValueOrDefault; the query is whatever SetData last
			' stored.
			Return New Torvovia.Core.Helpers.PaginatedList(Of PaymentGroup)(_queryableItems, Page.GetValueOrDefault(), PageSize)
		End Get
	End Property
	Public Property Page() As Integer?
		Get
			Return _page
		End Get
		Set
			_page = Value
		End Set
	End Property
	Public Property PageSize() As Integer
		Get
			Return _pageSize
		End Get
		Set
			_pageSize = Value
		End Set
	End Property
	<ComponentModel.DisplayName("Hide Deleted")>
	<System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
	Public Property HideDeleted As Boolean
		Get
			Return _hideDeleted
		End Get
		Set(value As Boolean)
			_hideDeleted = value
		End Set
	End Property
End Class
