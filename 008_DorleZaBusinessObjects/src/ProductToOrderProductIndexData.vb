' Holds a ProductToOrderProduct query along with paging and filter values, and turns that query
' into one page when asked.
Imports DorleZa.Models
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ProductToOrderProductIndexData

	Private _queryableItems As IQueryable(Of ProductToOrderProduct)

	Public Sub SetData(queryableItems As IQueryable(Of ProductToOrderProduct))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList As PaginatedList(Of ProductToOrderProduct)
		Get
			' A new PaginatedList is built on every read from whatever query SetData last stored;
			' a Page of Nothing is passed as 0.
			Return New PaginatedList(Of ProductToOrderProduct)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

	Public Property Page As Integer?
	Public Property PageSize As Integer
	<UIHint("CheckBox"), DisplayName("Hide Deleted")>
	Public Property HideDeleted As Boolean

	<DisplayName("Product")>
	Public Property ProductId As Integer

	<DisplayName("Order Product")>
	Public Property OrderProductId As Integer

End Class
