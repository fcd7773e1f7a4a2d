' Pairs a query of payment pool supplier payment lines with page settings and filter values, and
' builds a paged list from them on demand. SetData stores the query, and PaginatedList wraps
' whatever query was stored last, so SetData must come first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentPoolSupplierPaymentLineIndexData
	''' <summary>
	''' Only SetData assigns this field.
	''' </summary>
	Private _queryableItems As IQueryable(Of PaymentPoolSupplierPaymentLine)

	Public Sub SetData(queryableItems As IQueryable(Of PaymentPoolSupplierPaymentLine))
		_queryableItems = queryableItems
	End Sub

	Public ReadOnly Property PaginatedList() As PaginatedList(Of PaymentPoolSupplierPaymentLine)
		Get
			' Each read builds a new list. A Nothing Page becomes 0 through GetValueOrDefault, and
			' PageSize is passed as it is.
			Return New PaginatedList(Of PaymentPoolSupplierPaymentLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
		End Get
	End Property

#Region " Pagination Details "
	Public Property Page() As Integer?
	Public Property PageSize() As Integer
#End Region

#Region " Filtering Parameters "
	''' <summary>
	''' This class does not apply any of these filter values to the stored query itself.
	''' </summary>
	<DisplayName("Hide Deleted"), UIHint("CheckBox")> Public Property HideDeleted() As Boolean
	<DisplayName("Payment Pool")> Public Property PaymentPoolId() As Integer
	<DisplayName("Variety")> Public Property VarietyId() As Integer
	<DisplayName("Supplier")> Public Property SupplierId() As Integer
	<DisplayName("Grade")> Public Property GradeId() As Integer
	<DisplayName("Handling Unit")> Public Property HandlingUnitId() As Integer
	<DisplayName("Product")> Public Property ProductId() As Integer
	<DisplayName("Packrun")> Public Property PackrunId() As Integer
	<DisplayName("Planting")> Public Property PlantingId() As Integer
       <DisplayName("Packrun Payment Type")> Public Property PackrunPaymentTypeId() As Integer
       <DisplayName("Pallet Type")> Public Property PalletTypeId() As Integer

#End Region

End Class
