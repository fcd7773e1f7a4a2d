' Holds the inputs for a paged list of CustomerPlanLineIso records: a query given through SetData,
' plus page, page size and two filter values. Each read of PaginatedList builds a new
' PaginatedList from the stored query and the current Page and PageSize, so SetData should be
' called and paging set before reading it.
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class CustomerPlanLineIsoIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CustomerPlanLineIso)

    Public Sub SetData(queryableItems As IQueryable(Of CustomerPlanLineIso))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of CustomerPlanLineIso)
        Get
            ' An unset Page is passed as 0, since GetValueOrDefault turns Nothing into 0.
            Return New PaginatedList(Of CustomerPlanLineIso)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property


    ''' <summary>
    ''' Defaults to 0 when never set.
    ''' </summary>
    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    Private _customerPlanLineId As Integer
    <DisplayName("Customer Plan Line")>
    Public Property CustomerPlanLineId() As Integer
        Get
            Return _customerPlanLineId
        End Get
        Set(ByVal value As Integer)
            _customerPlanLineId = value
        End Set
    End Property


End Class
