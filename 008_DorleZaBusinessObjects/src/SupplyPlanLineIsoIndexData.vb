' Holds a query of SupplyPlanLineIso items together with paging settings, a hide-deleted flag and
' a supply plan line id, and builds one page of those items when asked. SetData must be called
' before PaginatedList is read, because that property reads the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SupplyPlanLineIsoIndexData

    Dim _queryableItems As IQueryable(Of SupplyPlanLineIso)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean
    Dim _supplyPlanLineId As Integer
    ''' <summary>
    ''' Stores the query as given; PaginatedList is the only member here that reads it.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of SupplyPlanLineIso))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SupplyPlanLineIso)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and a new PaginatedList is built on
            ' every read.
            Return New PaginatedList(Of SupplyPlanLineIso)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' This flag and SupplyPlanLineId are only stored; nothing in this class applies them to the
    ''' query.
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

    <DisplayName("Supply Plan Line")>
    Public Property SupplyPlanLineId As Integer
        Get
            Return _supplyPlanLineId
        End Get
        Set(value As Integer)
            _supplyPlanLineId = value
        End Set
    End Property
End Class
