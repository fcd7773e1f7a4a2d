' Carries the paging and filter settings for a packrun operational cost index, together with a
' query supplied through SetData. PaginatedList wraps that query with the current Page and
' PageSize each time it is read, so SetData should come first, or Nothing is passed on.
' HideDeleted, PackrunId and VendorId are only stored here and never applied to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackrunOperationalCostIndexData

#Region "Private Fields"
    Private _queryableItems As IQueryable(Of PackrunOperationalCost)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _packrunId As Integer
    Private _vendorId As Integer
#End Region

    ''' <summary>
    ''' Keeps the query as given; nothing runs it until PaginatedList is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PackrunOperationalCost))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunOperationalCost)
        Get
            ' A new list is built on every read. An unset Page becomes 0, so Page Nothing with
            ' PageSize 20 passes (query, 0, 20).
            Return New PaginatedList(Of PackrunOperationalCost)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

#Region "Properties"

    ''' <summary>
    ''' Nullable so that a missing page value stays Nothing rather than failing to bind.
    ''' </summary>
    Property Page As Integer?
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

    <DisplayName("Packrun")>
    Public Property PackrunId As Integer
        Get
            Return _packrunId
        End Get
        Set(value As Integer)
            _packrunId = value
        End Set
    End Property

    <DisplayName("Vendor")>
    Public Property VendorId As Integer
        Get
            Return _vendorId
        End Get
        Set(value As Integer)
            _vendorId = value
        End Set
    End Property
#End Region
End Class
