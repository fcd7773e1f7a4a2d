' Holds a query of supplier modules plus paging and filter values, and turns the query into one
' page on demand; SetData must run before PaginatedList is read, since the page is built from the
' stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SupplierModuleIndexData
    Private _queryableItems As IQueryable(Of SupplierModule)

    Public Sub SetData(queryableItems As IQueryable(Of SupplierModule))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SupplierModule)
        Get
            ' A new list is built on every read, and a null Page is passed as 0.
            Return New PaginatedList(Of SupplierModule)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    ''' <summary>
    ''' Not defaulted here, so it stays 0 unless set.
    ''' </summary>
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
    <DisplayName("Facility")>
    Public Property FacilityId As Integer

End Class
