' Holds the paging settings and filter values for a list of credit note lines, plus a query
' supplied through SetData. Reading PaginatedList wraps that query with the current Page and
' PageSize, so SetData and the paging values must be set before the list is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CreditNoteLineIndexData

    ''' <summary>
    ''' Set only by SetData; the same query is reused for every PaginatedList read.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CreditNoteLine)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _orderLineId As Integer
    Private _creditNoteId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Replaces any earlier query; SetData stores the query without running it.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of CreditNoteLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CreditNoteLine)
        Get
            ' A new PaginatedList is built on each read, so changing Page or PageSize affects only
            ' later reads; a Page of Nothing is passed as 0.
            Return New PaginatedList(Of CreditNoteLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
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
    ''' DisplayName and UIHint supply the label and checkbox editor hint for UI code that reads
    ''' these attributes.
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

    <DisplayName("Order Line")>
    Public Property OrderLineId As Integer
        Get
            Return _orderLineId
        End Get
        Set(value As Integer)
            _orderLineId = value
        End Set
    End Property

    <DisplayName("Credit Note")>
    Public Property CreditNoteId As Integer
        Get
            Return _creditNoteId
        End Get
        Set(value As Integer)
            _creditNoteId = value
        End Set
    End Property

End Class
