' Holds a query of supplier-specific varieties with paging settings and filter fields, and turns
' them into one page on request. Callers pass the query to SetData before reading PaginatedList,
' which builds a new PaginatedList from the stored query, Page and PageSize on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SupplierSpecificVarietyIndexData
    ''' <summary>
    ''' Stays Nothing until SetData runs, and PaginatedList passes it on as it is.
    ''' </summary>
    Private _queryableItems As IQueryable(Of SupplierSpecificVariety)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Private _supplierId As Integer
    Private _varietyId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of SupplierSpecificVariety))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SupplierSpecificVariety)
        Get
            ' GetValueOrDefault turns a null Page into 0. Nothing is cached, so changes to Page or
            ' PageSize show on the next read.
            Return New PaginatedList(Of SupplierSpecificVariety)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' DisplayName and UIHint set the label and checkbox editor used when the flag is bound to a
    ''' form.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
        Get
            Return _supplierId
        End Get
        Set(value As Integer)
            _supplierId = value
        End Set
    End Property
    <DisplayName("Variety")>
    Public Property VarietyId As Integer
        Get
            Return _varietyId
        End Get
        Set(value As Integer)
            _varietyId = value
        End Set
    End Property
End Class
