' Holds the paging settings and filter choices for a list of harvest events, and turns a query
' passed in through SetData into one page. SetData must run before PaginatedList is read, because
' the query field stays Nothing until then. The filter properties are only stored here. Nothing in
' this class applies them to the query, so a caller has to filter before calling SetData.
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports System.ComponentModel

Public Class HarvestEventIndexData
    ''' <summary>
    ''' This is the query to page over. Only SetData sets it, and this class never enumerates it
    ''' itself.
    ''' </summary>
    Private _queryableItems As IQueryable(Of HarvestEvent)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _plantingId As Integer
    Private _productId As Integer
    Private _palletTypeId As Integer
    Private _facilityId As Integer
    Sub New
        
    End Sub
    ''' <summary>
    ''' Replaces any earlier query, so the next read of PaginatedList uses the new one.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of HarvestEvent))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of HarvestEvent)
        Get
            ' Builds a fresh list on every read. A Page of Nothing becomes 0 through
            ' GetValueOrDefault, and PageSize stays 0 unless it is set.
            Return New PaginatedList(Of HarvestEvent)(_queryableItems, Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so an absent page number can be told apart from page 0.
    ''' </summary>
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Planting")>
    Public Property PlantingId() As Integer
        Get
            Return _plantingId
        End Get
        Set(value As Integer)
            _plantingId = value
        End Set
    End Property
    
    <DisplayName("Product")>
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(value As Integer)
            _productId = value
        End Set
    End Property
    
    <DisplayName("Pallet Type")>
    Public Property PalletTypeId() As Integer
        Get
            Return _palletTypeId
        End Get
        Set(value As Integer)
            _palletTypeId = value
        End Set
    End Property
    
    <DisplayName("Facility")>
    Public Property FacilityId() As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property
    
End Class
