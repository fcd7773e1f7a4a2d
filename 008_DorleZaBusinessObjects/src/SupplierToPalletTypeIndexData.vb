' Holds a supplier-to-pallet-type query with paging and search settings, and wraps the stored
' query in a paged list when asked.
Imports System.ComponentModel

Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SupplierToPalletTypeIndexData
    Private _queryableItems As IQueryable(Of SupplierToPalletType)
    ''' <summary>
    ''' Call this before reading PaginatedList, since that property pages whatever query was stored
    ''' here.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of SupplierToPalletType))
        _queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList() As PaginatedList(Of SupplierToPalletType)
        Get
            ' A new list is built on every read, and an unset Page is passed as 0.
            Return New PaginatedList(Of SupplierToPalletType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property


    Public Property Page As Integer?
    Public Property PageSize As Integer
#Region "Search"
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
    <DisplayName("Pallet Type")>
    Public Property PalletTypeId As Integer
#End Region

End Class
