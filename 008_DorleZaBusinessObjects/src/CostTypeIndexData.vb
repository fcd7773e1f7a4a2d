''' <summary>
''' Holds the paging and filter inputs for a cost type listing and builds a paginated list from a
''' query passed in through SetData, so SetData must run before PaginatedList is read.
''' </summary>
Public Class CostTypeIndexData

	Private _queryableItems As IQueryable(Of CostType)
	Public Sub SetData(queryableItems As IQueryable(Of CostType))
		_queryableItems = queryableItems
	End Sub
	Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of CostType)
		Get
			' A new list is built on each read, and a missing Page becomes 0.
			Return New Torvovia.Core.Helpers.PaginatedList(Of CostType)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Public Property Page As Integer?
	Public Property PageSize As Integer

	<System.ComponentModel.DisplayName("Hide Deleted")>
	<System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

	<System.ComponentModel.DisplayName("Charge Method")>
	Public Property ChargeMethodId As Integer


End Class
