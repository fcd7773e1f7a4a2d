' Holds the settings for a paged list of entity addresses together with the address query it pages
' over. A caller supplies the query through SetData, sets the page, page size and filter values,
' then reads PaginatedList. That property pages only the stored query by Page and PageSize, and
' the filter values are simply kept for the caller.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class EntityAddressIndexData
    
    ''' <summary>
    ''' Stays Nothing until SetData is called, so PaginatedList should be read only after SetData.
    ''' </summary>
    Private _queryableItems As IQueryable(Of EntityAddress)
    Public Sub SetData(queryableItems As IQueryable(Of EntityAddress))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Nullable so that a page number that was never set can be told apart from one that was.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _entityId As Integer
    Private _entityAddressTypeId As Integer
    Private _sourceFacilityId As Integer
    Private _transportCompanyId As Integer
    Private _customerId As Integer

    Public ReadOnly Property PaginatedList As PaginatedList(Of EntityAddress)
        Get
            ' Builds a new PaginatedList on every read from the current query, page and size. An
            ' unset Page becomes 0, so Page Nothing with PageSize 20 passes (items, 0, 20).
            Return New PaginatedList(Of EntityAddress)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    ''' <summary>
    ''' DisplayName gives the label shown in the UI, and UIHint names the editor template used for
    ''' it, here a checkbox.
    ''' </summary>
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

    ''' <summary>
    ''' Like the other ID filters below, this holds 0 when it is never set.
    ''' </summary>
    <DisplayName("Entity")>
    Public Property EntityId As Integer
        Get
            Return _entityId
        End Get
        Set(ByVal value As Integer)
            _entityId = value
        End Set
    End Property
    <DisplayName("Type")>
    Public Property EntityAddressTypeId As Integer
        Get
            Return _entityAddressTypeId
        End Get
        Set(ByVal value As Integer)
            _entityAddressTypeId = value
        End Set
    End Property
    <DisplayName("Source Facility")>
    Public Property SourceFacilityId As Integer
        Get
            Return _sourceFacilityId
        End Get
        Set(ByVal value As Integer)
            _sourceFacilityId = value
        End Set
    End Property
    <DisplayName("Transport Company")>
    Public Property TransportCompanyId As Integer
        Get
            Return _transportCompanyId
        End Get
        Set(ByVal value As Integer)
            _transportCompanyId = value
        End Set
    End Property
    <DisplayName("Customer")>
    Public Property CustomerId As Integer
        Get
            Return _customerId
        End Get
        Set(ByVal value As Integer)
            _customerId = value
        End Set
    End Property
End Class
