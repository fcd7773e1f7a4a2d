' Holds paging and filter settings for an index view of pending purchase order lines, and builds a
' page from a query passed in through SetData. SetData must be called before PaginatedList is
' read. Only Page and PageSize are used to build the list.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PendingPurchaseOrderLinesIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PendingPurchaseOrderLines)
    Private _page? As Integer
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _orderId As Integer

    Public Sub New()
    End Sub


    Public Sub SetData(queryableItems As IQueryable(Of PendingPurchaseOrderLines))
         _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PendingPurchaseOrderLines)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. A new PaginatedList is constructed
            ' on every read of this property.
            Return New PaginatedList(Of PendingPurchaseOrderLines)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page() As Integer?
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
    ''' DisplayName sets the label, and UIHint picks the CheckBox editor template when the property
    ''' is rendered.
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

End Class
