' Carries the query, paging values and filter fields for a purchase order group index; SetData
' must run before PaginatedList is read, because each read wraps the stored query in a new
' PaginatedList.
Imports DorleZa.DapperObjects
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PurchaseOrderGroupIndexData
    Private _queryableItems As IQueryable(Of PurchaseOrderGroup)

    Public Sub SetData(queryableItems As IQueryable(Of PurchaseOrderGroup))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PurchaseOrderGroup)
        Get
            ' An unset Page is passed as zero through GetValueOrDefault, while PageSize is passed
            ' as it stands.
            Return New PaginatedList(Of PurchaseOrderGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Purchase Order Payment Group")>
    Public Property PurchaseOrderPaymentGroupId As Integer
    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
End Class
