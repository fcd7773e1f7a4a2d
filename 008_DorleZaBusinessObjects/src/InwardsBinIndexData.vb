' Holds the page, page size and three filter values for a listing of inwards bins, plus a query
' supplied through SetData. Reading PaginatedList wraps that query with the current Page and
' PageSize, so SetData and the paging setters must run first. The filter properties are only
' stored here, and no code in this class applies them to the query.
Imports System.Linq
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class InwardsBinIndexData
    Private _queryableItems As IQueryable(Of InwardsBin)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _inwardsReceiptId As Integer
    Private _productStatusId As Integer

    ''' <summary>
    ''' Stores the query without running it; each later PaginatedList read uses the query that was
    ''' set last.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of InwardsBin))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of InwardsBin)
        Get
            ' A new list is built on every read. GetValueOrDefault turns a Page of Nothing into 0,
            ' so Page Nothing with PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of InwardsBin)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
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
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer
        Get
            Return _inwardsReceiptId
        End Get
        Set(ByVal value As Integer)
            _inwardsReceiptId = value
        End Set
    End Property

    <DisplayName("Product Status")>
    Public Property ProductStatusId As Integer
        Get
            Return _productStatusId
        End Get
        Set(ByVal value As Integer)
            _productStatusId = value
        End Set
    End Property

End Class
