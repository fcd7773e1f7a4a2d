' Holds a query of master purchase orders, paging settings and filter selections for an index
' view. SetData must be called before PaginatedList is read, because each read builds a fresh
' paginated list from the stored query, the current page and the page size.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class MasterPurchaseOrderIndexData

    Dim _queryableItems As IQueryable(Of MasterPurchaseOrder)

    Public Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of MasterPurchaseOrder))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of MasterPurchaseOrder)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault, so an unset page still yields
            ' a list rather than an error here.
            Return New Torvovia.Core.Helpers.PaginatedList(Of MasterPurchaseOrder)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)

    ''' <summary>
    ''' Stays 0 unless the caller sets it.
    ''' </summary>
    Public Property PageSize As Integer

    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean

    ''' <summary>
    ''' These integer filter ids hold 0 when nothing is assigned.
    ''' </summary>
    <DisplayName("Source Facility")>
    Public Property SourceFacilityId As Integer

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer

    <DisplayName("Freight Charge")>
    Public Property FreightChargeId As Integer

    <DisplayName("Payment Terms")>
    Public Property PaymentTermsId As Integer

    <DisplayName("Transport Company")>
    Public Property TransportCompanyId As Integer

    <DisplayName("Order")>
    Public Property OrderId As Integer

End Class
