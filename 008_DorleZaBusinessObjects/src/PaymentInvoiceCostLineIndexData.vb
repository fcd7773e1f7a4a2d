' Carries a query of payment invoice cost lines together with paging and filter values, so that
' one page of the query can be read. SetData stores the query, and PaginatedList wraps it using
' Page and PageSize. The filter and HideDeleted values are only held here with their display
' labels, for other code to read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentInvoiceCostLineIndexData
	Private _queryableItems As IQueryable(Of BusinessObjects.PaymentInvoiceCostLine)
	''' <summary>
	''' Call this before reading PaginatedList, or Nothing is passed as the query.
	''' </summary>
	Public Sub SetData(ByVal queryableItems As IQueryable(Of BusinessObjects.PaymentInvoiceCostLine))
		_queryableItems = queryableItems
	End Sub
	Public ReadOnly Property PaginatedList() As PaginatedList(Of BusinessObjects.PaymentInvoiceCostLine)
		Get
			' Each read builds a new list from the stored query, and a Page left as Nothing
			' becomes 0 through GetValueOrDefault.
			Return New PaginatedList(Of BusinessObjects.PaymentInvoiceCostLine)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
		End Get
	End Property
	Public Property Page As System.Nullable(Of Integer)
	Public Property PageSize As Integer

	<DisplayName("Hide Deleted")>
	<UIHint("CheckBox")>
	Public Property HideDeleted As Boolean

	#Region " Filters "

	''' <summary>
	''' Each filter id is 0 until it is set.
	''' </summary>
	<DisplayName("Payment Invoice")>
	Public Property PaymentInvoiceId As Integer

	<DisplayName("Cost Type")>
	Public Property CostTypeId As Integer

	<DisplayName("Variety")>
	Public Property VarietyId As Integer

	<DisplayName("Grade")>
	Public Property GradeId As Integer

	<DisplayName("Handling Unit")>
	Public Property HandlingUnitId As Integer

	<DisplayName("Payment Pool Cost")>
	Public Property PaymentPoolCostId As Integer

	<DisplayName("Payment Pool Handling Unit Cost")>
	Public Property PaymentPoolHandlingUnitCostId As Integer

	<DisplayName("Product")>
	Public Property ProductId As Integer

	<DisplayName("Payment Pool Sundry Cost Type")>
	Public Property PaymentPoolSundryCostTypeId As Integer

	<DisplayName("Sundry Cost Type")>
	Public Property SundryCostTypeId As Integer


	#End Region

End Class
