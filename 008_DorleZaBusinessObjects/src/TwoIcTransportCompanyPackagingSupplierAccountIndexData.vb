' Holds the paging and filter values for an index view of transport company and packaging supplier
' accounts, and turns a query given to SetData into a fresh paginated list each time PaginatedList
' is read.
Imports Torvovia.Core.Helpers

Public Class TwoIcTransportCompanyPackagingSupplierAccountIndexData

    Private _queryableItems As IQueryable(Of TwoIcTransportCompanyPackagingSupplierAccount)

    Public Sub New()

    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of TwoIcTransportCompanyPackagingSupplierAccount))
        ' Only the query is stored here, so SetData must run before PaginatedList is read.
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of TwoIcTransportCompanyPackagingSupplierAccount)
        Get
            ' When Page is Nothing, GetValueOrDefault passes 0 as the page number.
            Return New PaginatedList(Of TwoIcTransportCompanyPackagingSupplierAccount)(_queryableItems, Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of System.Int32)
    Public Property PageSize As Integer

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <System.ComponentModel.DisplayName("Transport Company")>
    Public Property TransportCompanyId As Integer
    <System.ComponentModel.DisplayName("Packaging Material Supplier")>
    Public Property PackagingMaterialSupplierId As Integer

End Class
