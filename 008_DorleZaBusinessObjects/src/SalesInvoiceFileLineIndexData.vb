' Holds a query of sales invoice file lines together with paging and filter values, and serves the
' query back one page at a time. SetData must run before PaginatedList is read, because the list
' is built from whatever query SetData last stored. Paging uses only Page and PageSize.
' HideDeleted and the three id filters are only stored here and are not applied to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SalesInvoiceFileLineIndexData
    Private _queryableItems As IQueryable(Of SalesInvoiceFileLine)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _salesInvoiceFileId As Integer
    Private _orderLineId As Integer
    Private _handlingUnitId As Integer


    ''' <summary>
    ''' Replaces any earlier query. Later reads of PaginatedList page this new query.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of SalesInvoiceFileLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SalesInvoiceFileLine)
        Get
            ' A new list is built on every read. An unset Page becomes 0 through
            ' GetValueOrDefault, so Page = Nothing with PageSize = 20 passes (0, 20).
            Return New PaginatedList(Of SalesInvoiceFileLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' UIHint("CheckBox") asks MVC editor templates to render this flag as a checkbox.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Sales Invoice File")>
    Public Property SalesInvoiceFileId As Integer
        Get
            Return _salesInvoiceFileId
        End Get
        Set(value As Integer)
            _salesInvoiceFileId = value
        End Set
    End Property

    <DisplayName("Order Line")>
    Public Property OrderLineId As Integer
        Get
            Return _orderLineId
        End Get
        Set(value As Integer)
            _orderLineId = value
        End Set
    End Property

    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId As Integer
        Get
            Return _handlingUnitId
        End Get
        Set(value As Integer)
            _handlingUnitId = value
        End Set
    End Property


End Class
