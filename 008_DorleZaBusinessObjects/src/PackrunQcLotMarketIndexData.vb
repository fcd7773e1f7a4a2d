' Holds a query of PackrunQcLotMarket records along with paging settings and filter values, and
' turns them into a paged list on request. SetData supplies the query that PaginatedList pages.
' HideDeleted, PackrunQcLotId and MarketId are only stored here; nothing in this class applies
' them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class PackrunQcLotMarketIndexData
    ''' <summary>
    ''' Kept as given, unexecuted, until the next SetData call replaces it.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackrunQcLotMarket)
    Private _page As System.Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _packrunQcLotId As Integer
    Private _marketId As Integer
    
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunQcLotMarket))
        _queryableItems = queryableItems
    End Sub
    
    Public ReadOnly Property PaginatedList() As PaginatedList(Of PackrunQcLotMarket)
        Get
            ' A new list is built on every read from the current query and settings; for example,
            ' Page Nothing with PageSize 20 passes page 0 and size 20.
            Return New PaginatedList(Of PackrunQcLotMarket)(_queryableItems, If(Page,0), PageSize)
        End Get
    End Property
    
    ''' <summary>
    ''' Nullable, so an unset page is allowed and becomes 0 when paging.
    ''' </summary>
    Public Property Page() As System.Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set
            _page = value
        End Set
    End Property
    
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set
            _pageSize = value
        End Set
    End Property
    
    ''' <summary>
    ''' The attributes give the label and the editor hint (a checkbox) for this value.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set
            _hideDeleted = value
        End Set
    End Property
    
    <DisplayName("Packrun QCLot")>
    Public Property PackrunQcLotId() As Integer
        Get
            Return _packrunQcLotId
        End Get
        Set
            _packrunQcLotId = value
        End Set
    End Property
    
    <DisplayName("Market")>
    Public Property MarketId() As Integer
        Get
            Return _marketId
        End Get
        Set
            _marketId = value
        End Set
    End Property
    
End Class
