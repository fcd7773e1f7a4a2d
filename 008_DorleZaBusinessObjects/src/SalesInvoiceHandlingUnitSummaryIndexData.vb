' Holds a query of sales invoice handling-unit summaries, its paging settings and filter fields
' shown as form inputs. Callers store the query with SetData and set Page and PageSize, then read
' PaginatedList, which wraps the stored query with those settings.
Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SalesInvoiceHandlingUnitSummaryIndexData
    Private _queryableItems As IQueryable(Of SalesInvoiceHandlingUnitSummary)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of SalesInvoiceHandlingUnitSummary))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new list on every read from the current query and paging values, so SetData should
    ''' come first. A null Page is passed as 0.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of SalesInvoiceHandlingUnitSummary)
        Get
            Return New PaginatedList(Of SalesInvoiceHandlingUnitSummary)(_queryableItems, _page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Private _page As System.Nullable(Of Integer)
    Public Property Page As System.Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0 until assigned and is passed unchanged to each new list.
    ''' </summary>
    Private _pageSize As Integer
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' UIHint asks the view to render this as a checkbox.
    ''' </summary>
    <UIHint("CheckBox"), DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Sales Invoice")>
    Public Property SalesInvoiceId As Integer


    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId As Integer

End Class
