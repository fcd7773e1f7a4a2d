' Holds the query and the paging and filter settings for a packaging material inventory listing. A
' caller hands in the query through SetData and sets Page and PageSize, then reads PaginatedList,
' which builds a new page from those values on each read. HideDeleted and the three ID filters are
' plain stored values, with display attributes for form binding.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
''' <summary>
''' Packaging Material Index Data Class
''' </summary>
Public Class PackagingMaterialInventoryIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called; PaginatedList passes it on as it is.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackagingMaterialInventory)
    Private _page As Integer?
    ''' <summary>
    ''' Defaults to 0 when never set, and that 0 is what PaginatedList receives.
    ''' </summary>
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _facilityId As Integer
    Private _packagingMaterialId As Integer
    Private _packagingLocationId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of PackagingMaterialInventory))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingMaterialInventory)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, so Page Nothing with PageSize 20
            ' constructs the list with (query, 0, 20).
            Return New PaginatedList(Of PackagingMaterialInventory)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

    <DisplayName("Facility")>
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property

    <DisplayName("Packaging Material")>
    Public Property PackagingMaterialId As Integer
        Get
            Return _packagingMaterialId
        End Get
        Set(value As Integer)
            _packagingMaterialId = value
        End Set
    End Property

    <DisplayName("Packaging Location")>
    Public Property PackagingLocationId As Integer
        Get
            Return _packagingLocationId
        End Get
        Set(value As Integer)
            _packagingLocationId = value
        End Set
    End Property

End Class
