' Holds the state of a facility index screen: a facility query supplied from outside, the paging
' values, and a set of filter values. SetData stores the query, and each read of PaginatedList
' wraps that query together with the current Page and PageSize. SetData should therefore be called
' before PaginatedList is read. Nothing in this class reads the filter properties; they are only
' stored here.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FacilityIndexData

#Region "Queryable Items"

    ''' <summary>
    ''' Queryable Items
    ''' </summary>
    Private _queryableItems As IQueryable(Of Facility)

    ''' <summary>
    ''' Only the query reference is stored, and the query is not run here. Calling SetData again
    ''' replaces the query that later PaginatedList reads will use.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of Facility))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of Facility)
        Get
            ' Each read builds a new PaginatedList from the current values. An unset Page becomes
            ' 0 through GetValueOrDefault, so Page = Nothing with PageSize = 20 passes (query, 0,
            ' 20). If SetData was never called, Nothing is passed as the query.
            Return New PaginatedList(Of Facility)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

#End Region

#Region "Paging"

    ''' <summary>
    ''' Page Number
    ''' </summary>
    Private _page As System.Nullable(Of Integer)

    ''' <summary>
    ''' Nullable, so an unset page stays distinct from an explicit 0 until PaginatedList turns
    ''' Nothing into 0.
    ''' </summary>
    Public Property Page() As System.Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' Page Size
    ''' </summary>
    Private _pageSize As Integer

    ''' <summary>
    ''' A plain Integer that is 0 until assigned, and it is passed unchanged to PaginatedList.
    ''' </summary>
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

#End Region

    '''<summary>
    ''' Hide Deleted
    '''</summary>
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' DisplayName supplies the UI label and UIHint names the editor template to render, here a
    ''' check box.
    ''' </summary>
    <DisplayName("Hide Deleted")> _
    <UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    '''<summary>
    ''' Type
    '''</summary>
    Private _facilityTypeId As Integer
    ''' <summary>
    ''' Like the other id filters below, this defaults to 0 when never set, which a caller cannot
    ''' tell apart from an explicit id of 0.
    ''' </summary>
    <DisplayName("Type")> _
    Public Property FacilityTypeId() As Integer
        Get
            Return _facilityTypeId
        End Get
        Set(ByVal value As Integer)
            _facilityTypeId = value
        End Set
    End Property

    '''<summary>
    ''' Entity
    '''</summary>
    Private _entityId As Integer
    <DisplayName("Entity")> _
    Public Property EntityId() As Integer
        Get
            Return _entityId
        End Get
        Set(ByVal value As Integer)
            _entityId = value
        End Set
    End Property

    '''<summary>
    ''' Customer Group
    '''</summary>
    Private _customerGroupId As Integer
    <DisplayName("Customer Group")> _
    Public Property CustomerGroupId() As Integer
        Get
            Return _customerGroupId
        End Get
        Set(ByVal value As Integer)
            _customerGroupId = value
        End Set
    End Property

    '''<summary>
    ''' Packer
    '''</summary>
    Private _packerId As Integer
    <DisplayName("Packer")> _
    Public Property PackerId() As Integer
        Get
            Return _packerId
        End Get
        Set(ByVal value As Integer)
            _packerId = value
        End Set
    End Property

    '''<summary>
    ''' Grader
    '''</summary>
    Private _graderId As Integer
    <DisplayName("Grader")> _
    Public Property GraderId() As Integer
        Get
            Return _graderId
        End Get
        Set(ByVal value As Integer)
            _graderId = value
        End Set
    End Property


    '''<summary>
    ''' Accounting Branch
    '''</summary>
    Private _accountingBranchId As Integer
    <DisplayName("Accounting Branch")> _
    Public Property AccountingBranchId() As Integer
        Get
            Return _accountingBranchId
        End Get
        Set(ByVal value As Integer)
            _accountingBranchId = value
        End Set
    End Property

    '''<summary>
    ''' Location Room
    '''</summary>
    Private _locationRoomId As Integer
    <DisplayName("Location Room")> _
    Public Property LocationRoomId() As Integer
        Get
            Return _locationRoomId
        End Get
        Set(ByVal value As Integer)
            _locationRoomId = value
        End Set
    End Property


    '''<summary>
    ''' Region
    '''</summary>
    Private _regionId As Integer
    ''' <summary>
    ''' Has a display label only, like the other id filters, and has no UIHint, unlike HideDeleted.
    ''' </summary>
    <DisplayName("Region")> _
    Public Property RegionId() As Integer
        Get
            Return _regionId
        End Get
        Set(ByVal value As Integer)
            _regionId = value
        End Set
    End Property

End Class
