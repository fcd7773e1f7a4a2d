' Holds a query of OrderLinePalletIndicator rows along with paging settings and filter values, and
' turns the query into a PaginatedList on request. SetData must be called before PaginatedList is
' read, because the list is built from the query it stores. The filter properties are only kept
' here; nothing in this class applies them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class OrderLinePalletIndicatorIndexData
    Private _queryableItems As IQueryable(Of OrderLinePalletIndicator)
    Private _page As Nullable(Of Integer)
    Private _pageSize As Integer
#Region "Filter Fields"
    Private _hideDeleted As Boolean
    Private _orderLineId As Integer
    Private _palletIndicatorId As Integer
#End Region

    Public Sub SetData(ByVal queryableItems As IQueryable(Of OrderLinePalletIndicator))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OrderLinePalletIndicator)
        Get
            ' A new PaginatedList is built on every read. An unset Page is passed as 0, so Page
            ' Nothing with PageSize 20 gives page 0 and size 20.
            Return New PaginatedList(Of OrderLinePalletIndicator)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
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

#Region "Filter Fields"
    ''' <summary>
    ''' DisplayName sets this filter's label, and UIHint picks the CheckBox editor template.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    <DisplayName("Order Line")>
    Public Property OrderLineId As Integer
        Get
            Return _orderLineId
        End Get
        Set(ByVal value As Integer)
            _orderLineId = value
        End Set
    End Property
    <DisplayName("Pallet Indicator")>
    Public Property PalletIndicatorId As Integer
        Get
            Return _palletIndicatorId
        End Get
        Set(ByVal value As Integer)
            _palletIndicatorId = value
        End Set
    End Property
#End Region
End Class
