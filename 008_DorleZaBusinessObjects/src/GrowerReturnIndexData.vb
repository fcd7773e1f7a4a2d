' Holds the state for a paged list of GrowerReturn items: a query supplied through SetData, plus
' page number, page size and filter values. Attributes give the filter fields display names, and
' HideDeleted a checkbox hint.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class GrowerReturnIndexData
    Private _queryableItems As IQueryable(Of GrowerReturn)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _orderId As Integer
    Private _orderLineId As Integer
    Private _supplierId As Integer

    ''' <summary>
    ''' The query is only stored here, not run; PaginatedList reads whichever query was set last.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of GrowerReturn))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new PaginatedList on every read from the stored query, Page and PageSize, so values
    ''' changed after SetData still take effect.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of GrowerReturn)
        Get
            ' GetValueOrDefault turns a Nothing page into 0; for example, Page Nothing with
            ' PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of GrowerReturn)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nothing means no page was given, which PaginatedList turns into 0.
    ''' </summary>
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
    ''' UIHint asks for the CheckBox editor template for this flag.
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

    <DisplayName("Order")>
    Public Property OrderId As Integer
        Get
            Return _orderId
        End Get
        Set(value As Integer)
            _orderId = value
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

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer
        Get
            Return _supplierId
        End Get
        Set(value As Integer)
            _supplierId = value
        End Set
    End Property


End Class
