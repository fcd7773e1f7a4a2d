' Holds the filter settings and the query behind an index view of customer packaging supplier
' accounts. SetData must run before PaginatedList is read, because the property pages whatever
' query was stored.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class TwoIcCustomerPackagingSupplierAccountIndexData

    Private _queryableItems As IQueryable(Of TwoIcCustomerPackagingSupplierAccount)

    Public Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of TwoIcCustomerPackagingSupplierAccount))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of TwoIcCustomerPackagingSupplierAccount)
        Get
            ' A new PaginatedList is built on every read. An unset Page is passed as 0.
            Return New PaginatedList(Of TwoIcCustomerPackagingSupplierAccount)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so a request without a page number leaves it Nothing.
    ''' </summary>
    Public Property Page As Integer?
    Public Property PageSize As Integer
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean

    <DisplayName("Customer")>
    Public Property CustomerId As Integer

    <DisplayName("Packaging Material Supplier")>
    Public Property PackagingMaterialSupplierId As Integer

End Class
