' Holds a query of packaging locations together with the paging and filter options a list view
' binds to. A caller stores the query through SetData and fills the options through the
' properties. Each read of PaginatedList then builds a new page object from that query, Page and
' PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

''' <summary>
''' Use for filtering, sorting and pagination
''' </summary>
Public Class PackagingLocationIndexData
    Private _queryableItems As IQueryable(Of PackagingLocation)
    Public Sub SetData(queryableItems As IQueryable(Of PackagingLocation))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingLocation)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. The stored query is passed on as it
            ' was set, so SetData must run first; otherwise Nothing is passed.
            Return New PaginatedList(Of PackagingLocation)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    ' filter options
    Private _page As Integer?
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Private _pageSize As Integer
    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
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

    ''' <summary>
    ''' As a plain Integer, an unset FacilityId reads as 0.
    ''' </summary>
    Private _facilityId As Integer
    <DisplayName("Facility")>
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(value As Integer)
            _facilityId = value
        End Set
    End Property
End Class
