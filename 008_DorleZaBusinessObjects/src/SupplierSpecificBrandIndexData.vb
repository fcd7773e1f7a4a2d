' Holds the filter and paging settings for a supplier-specific brand list and turns a query given
' through SetData into one page of results.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Torvovia.Core.Helpers

Public Class SupplierSpecificBrandIndexData
    Private _queryableItems As IQueryable(Of SupplierSpecificBrand)
    Public Sub SetData(queryableItems As IQueryable(Of SupplierSpecificBrand))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of SupplierSpecificBrand)
        Get
            ' Builds a new page from the stored query on each read, so SetData must run first; a
            ' missing Page becomes 0.
            Return New PaginatedList(Of SupplierSpecificBrand)(_queryableItems, Me.Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)

    Public Property PageSize() As Integer

    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Supplier")>
    Public Property SupplierId() As Integer

    <DisplayName("Brand")>
    Public Property BrandId() As Integer

End Class
