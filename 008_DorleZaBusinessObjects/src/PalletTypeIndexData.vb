' Holds the paging and filter values for a pallet type list and turns a supplied pallet type query
' into a paginated list. A caller passes the query through SetData, sets Page and PageSize, and
' then reads PaginatedList, which combines all three. HideDeleted and the three Id properties are
' only stored here, and this class does not apply them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PalletTypeIndexData

    Private _queryableItems As IQueryable(Of PalletType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _emptyContainerTypeId As Integer
    Private _packagingMaterialId As Integer
    Private _temperatureSetId As Integer

    ''' <summary>
    ''' Call this before reading PaginatedList, because the query field stays Nothing until it is
    ''' set.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PalletType))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Each read builds a new list from the current query, page and page size, so later changes
    ''' show up on the next read.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of PalletType)
        Get
            ' When Page is Nothing, GetValueOrDefault passes 0.
            Return New PaginatedList(Of PalletType)(_queryableItems,
                                                    Page.GetValueOrDefault,
                                                    PageSize)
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
    ''' These attributes supply the display label and the checkbox editor hint for UI that reads
    ''' data annotations.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other Id filters, this is 0 until it is set.
    ''' </summary>
    <DisplayName("Empty Container Type")>
    Public Property EmptyContainerTypeId() As Integer
        Get
            Return _emptyContainerTypeId
        End Get
        Set(ByVal value As Integer)
            _emptyContainerTypeId = value
        End Set
    End Property

    <DisplayName("Packaging Material")>
    Public Property PackagingMaterialId() As Integer
        Get
            Return _packagingMaterialId
        End Get
        Set(ByVal value As Integer)
            _packagingMaterialId = value
        End Set
    End Property

    <DisplayName("Temperature Set")>
    Public Property TemperatureSetId() As Integer
        Get
            Return _temperatureSetId
        End Get
        Set(ByVal value As Integer)
            _temperatureSetId = value
        End Set
    End Property

End Class
