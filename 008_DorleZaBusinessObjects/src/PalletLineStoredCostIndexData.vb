' Holds a queryable set of PalletLineStoredCost records together with paging and filter values
' that an index screen can bind to. SetData must supply the query before PaginatedList is read,
' because PaginatedList wraps whatever query is stored at that moment. The filter properties are
' only stored here, and nothing in this class applies them to the query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Linq.Expressions

Public Class PalletLineStoredCostIndexData

    ' The queryable list of Entity objects
    Private _queryableItems As IQueryable(Of PalletLineStoredCost)
    ''' <summary>
    ''' Nullable so that a missing page value can be told apart from an explicit one.
    ''' </summary>
    Private _page? As Int32
    Private _pageSize As Int32

    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Filter ids start at zero until set.
    ''' </summary>
    Private _palletLineId As Int32
    Private _characteristicParentId As Int32
    Private _sundryCostTypeId As Int32
    Private _despatchProductSummaryId As Int64

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Replaces any earlier query without filtering or ordering it.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PalletLineStoredCost))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of PalletLineStoredCost)
        Get
            ' A new list is built on every read, so changes to Page or PageSize show up on the
            ' next access. A null Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of PalletLineStoredCost)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Int32?
        Get
            Return _page
        End Get
        Set(ByVal value As Int32?)
            _page = value
        End Set
    End Property
    Public Property PageSize() As Int32
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Int32)
            _pageSize = value
        End Set
    End Property
    ''' <summary>
    ''' The DisplayName and UIHint attributes supply the label and editor hint for this flag, which
    ''' is stored but not applied to the query here.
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
        <DisplayName("Pallet Line")>
        Public Property PalletLineId() As Int32
            Get
                Return _palletLineId
            End Get
            Set(value As Int32)
                _palletLineId = value
            End Set
        End Property
        <DisplayName("Characteristic Parent")>
        Public Property CharacteristicParentId() As Int32
            Get
                Return _characteristicParentId
            End Get
            Set(value As Int32)
                _characteristicParentId = value
            End Set
        End Property
        <DisplayName("Sundry Cost Type")>
        Public Property SundryCostTypeId() As Int32
            Get
                Return _sundryCostTypeId
            End Get
            Set(value As Int32)
                _sundryCostTypeId = value
            End Set
        End Property
        <DisplayName("Despatch Product Summary")>
        Public Property DespatchProductSummaryId() As Int64
            Get
                Return _despatchProductSummaryId
            End Get
            Set(value As Int64)
                _despatchProductSummaryId = value
            End Set
        End Property

    End Class
