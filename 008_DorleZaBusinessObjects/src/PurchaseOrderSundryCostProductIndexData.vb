' Holds a query of purchase order sundry cost products, paging values and filter fields, and
' builds a paginated page from the stored query each time PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PurchaseOrderSundryCostProductIndexData
    Private _queryableItems As IQueryable(Of PurchaseOrderSundryCostProduct)

    Public Sub SetData(queryableItems As IQueryable(Of PurchaseOrderSundryCostProduct))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PurchaseOrderSundryCostProduct)
        Get
            ' Uses whatever query SetData last stored; a missing Page is passed as 0 by
            ' GetValueOrDefault.
            Return New PaginatedList(Of PurchaseOrderSundryCostProduct)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Property PageSize As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Property HideDeleted As Boolean

    <DisplayName("Purchase Order Sundry Cost")> Property PurchaseOrderSundryCostId As Integer
    <DisplayName("Product")> Property ProductId As Integer

End Class
