' Holds paging values and three labelled filter values for a list of sales invoice line batch
' quantities, and turns a query handed in through SetData into one page of results. SetData must
' run before PaginatedList is read, since each read pages whatever query was last set.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SalesInvoiceLineBatchQuantitiesIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called; the query's own filters and ordering decide what gets
    ''' paged.
    ''' </summary>
    Private _queryableItems As IQueryable(Of SalesInvoiceLineBatchQuantities)

    Private _page As Integer?
    ''' <summary>
    ''' Not checked here; PaginatedList receives it unchanged.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _batchId As Integer
    Private _salesInvoiceLineId As Integer

    Public Sub New()

    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of SalesInvoiceLineBatchQuantities))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SalesInvoiceLineBatchQuantities)
        Get
            ' Each read builds a new page; an unset Page is passed on as 0.
            Return New PaginatedList(Of SalesInvoiceLineBatchQuantities)(_queryableItems, Page.GetValueOrDefault(0), PageSize)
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
    ''' UIHint names the CheckBox template for rendering this value.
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

    <DisplayName("Batch")>
    Public Property BatchId As Integer
        Get
            Return _batchId
        End Get
        Set(value As Integer)
            _batchId = value
        End Set
    End Property

    <DisplayName("Sales Invoice Line")>
    Public Property SalesInvoiceLineId As Integer
        Get
            Return _salesInvoiceLineId
        End Get
        Set(value As Integer)
            _salesInvoiceLineId = value
        End Set
    End Property
End Class
