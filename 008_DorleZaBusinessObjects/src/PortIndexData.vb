' Carries the state for a paged list of Port items: the source query plus the page number, page
' size and three filter values. SetData supplies the query, and each read of PaginatedList wraps
' that query with the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PortIndexData
    Public Sub New()

    End Sub
#Region "Privates"
    ''' <summary>
    ''' Replaced on each SetData call; it stays Nothing until then.
    ''' </summary>
    Private _queryableItems As IQueryable(Of Port)
    ''' <summary>
    ''' Nullable so that a missing page number can be told apart from an explicit one.
    ''' </summary>
    Private _page As Integer?

    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Like MarketId, this defaults to 0 when never set.
    ''' </summary>
    Private _regionId As Integer
    Private _marketId As Integer
#End Region


    Public Sub SetData(ByVal queryableItems As IQueryable(Of Port))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Port)
        Get
            ' A new list is built on every read. A Page of Nothing is passed as 0, so Page Nothing
            ' with PageSize 10 passes 0 and 10.
            Return New PaginatedList(Of Port)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    <DisplayName("Region")>
    Public Property RegionId As Integer
        Get
            Return _regionId
        End Get
        Set(value As Integer)
            _regionId = value
        End Set
    End Property

    <DisplayName("Market")>
    Public Property MarketId As Integer
        Get
            Return _marketId
        End Get
        Set(value As Integer)
            _marketId = value
        End Set
    End Property
End Class
