' Holds paging settings, filter values and a query of debit note lines for a listing, and builds
' the requested page from that query on demand. Call SetData before reading PaginatedList.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DebitNoteLineIndexData


    ''' <summary>
    ''' Stays Nothing until SetData supplies the query that PaginatedList pages over.
    ''' </summary>
    Private _queryableItems As IQueryable(Of DebitNoteLine)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _orderLineId As Integer
    Private _debitNoteId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of DebitNoteLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DebitNoteLine)
        Get
            ' Builds a new PaginatedList on every read from the query as stored, so a Nothing Page
            ' is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of DebitNoteLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(Value As Integer?)
            _page = Value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(Value As Integer)
            _pageSize = Value
        End Set
    End Property

    ''' <summary>
    ''' These attributes only set the label and editor hint; this class stores the filter values but
    ''' never applies them to the query itself.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(Value As Boolean)
            _hideDeleted = Value
        End Set
    End Property
    <DisplayName("Order Line")>
    Public Property OrderLineId As Integer
        Get
            Return _orderLineId
        End Get
        Set(Value As Integer)
            _orderLineId = Value
        End Set
    End Property
    <DisplayName("Debit Note")>
    Public Property DebitNoteId As Integer
        Get
            Return _debitNoteId
        End Get
        Set(Value As Integer)
            _debitNoteId = Value
        End Set
    End Property
End Class
