' Carries the state of a paged PackJob listing: the query to page over, the current page and page
' size, and a set of display-labelled filter selections. A caller hands in the query through
' SetData, then reads PaginatedList, which wraps that query using Page and PageSize. SetData has
' to come first, since otherwise PaginatedList passes Nothing as the source. The filter properties
' are plain stored values that nothing in this class reads, so narrowing the query by them is left
' to whoever builds it.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class PackJobIndexData

    ''' <summary>
    ''' Set only by SetData, and stays Nothing until then.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackJob)

    ''' <summary>
    ''' Keeps the query reference only, and no paging happens until PaginatedList is read. A second
    ''' call replaces the first query.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackJob))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PackJob)
        Get
            ' Builds a new PaginatedList on every read, so two reads give two separate objects. A
            ' Nothing Page becomes 0 through GetValueOrDefault, and PageSize is 0 unless set. For
            ' example, Page = 3 and PageSize = 25 pass 3 and 25 to the constructor.
            Return New PaginatedList(Of PackJob)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so an unset page stays Nothing instead of a number, and PaginatedList turns
    ''' Nothing into 0.
    ''' </summary>
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property
    Private _page As Integer?

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property
    Private _pageSize As Integer

    ''' <summary>
    ''' UI frameworks read DisplayName for the field label and UIHint for the editor template, here
    ''' a checkbox.
    ''' </summary>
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
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' This and the Id filters below are non-nullable Integers, so an unselected filter reads as 0
    ''' rather than Nothing, unlike Page.
    ''' </summary>
    <DisplayName("Packrun")>
    Public Property PackrunId() As Integer
        Get
            Return _packrunId
        End Get
        Set(value As Integer)
            _packrunId = value
        End Set
    End Property
    Private _packrunId As Integer

    <DisplayName("Product")>
    Public Property ProductId() As Integer
        Get
            Return _productId
        End Get
        Set(value As Integer)
            _productId = value
        End Set
    End Property
    Private _productId As Integer

    <DisplayName("Order Line")>
    Public Property OrderLineId() As Integer
        Get
            Return _orderLineId
        End Get
        Set(value As Integer)
            _orderLineId = value
        End Set
    End Property
    Private _orderLineId As Integer

    <DisplayName("Label Type")>
    Public Property LabelTypeId() As Integer
        Get
            Return _labelTypeId
        End Get
        Set(value As Integer)
            _labelTypeId = value
        End Set
    End Property
    Private _labelTypeId As Integer

    <DisplayName("Grader")>
    Public Property GraderId() As Integer
        Get
            Return _graderId
        End Get
        Set(value As Integer)
            _graderId = value
        End Set
    End Property
    Private _graderId As Integer

    <DisplayName("Palletise Mode")>
    Public Property PalletiseModeId() As Integer
        Get
            Return _palletiseModeId
        End Get
        Set(value As Integer)
            _palletiseModeId = value
        End Set
    End Property
    Private _palletiseModeId As Integer

    <DisplayName("Pallet")>
    Public Property PalletId() As Integer
        Get
            Return _palletId
        End Get
        Set(value As Integer)
            _palletId = value
        End Set
    End Property
    Private _palletId As Integer

    <DisplayName("Pallet Type")>
    Public Property PalletTypeId() As Integer
        Get
            Return _palletTypeId
        End Get
        Set(value As Integer)
            _palletTypeId = value
        End Set
    End Property
    Private _palletTypeId As Integer

    <DisplayName("Customer Group")>
    Public Property CustomerGroupId() As Integer
        Get
            Return _customerGroupId
        End Get
        Set(value As Integer)
            _customerGroupId = value
        End Set
    End Property
    Private _customerGroupId As Integer

    <DisplayName("Pallet Indicator")>
    Public Property PalletIndicatorId() As Integer
        Get
            Return _palletIndicatorId
        End Get
        Set(value As Integer)
            _palletIndicatorId = value
        End Set
    End Property
    Private _palletIndicatorId As Integer

    <DisplayName("Pallet Card Format")>
    Public Property PalletCardFormatId() As Integer
        Get
            Return _palletCardFormatId
        End Get
        Set(value As Integer)
            _palletCardFormatId = value
        End Set
    End Property
    Private _palletCardFormatId As Integer

    <DisplayName("Market")>
    Public Property MarketId() As Integer
        Get
            Return _marketId
        End Get
        Set(value As Integer)
            _marketId = value
        End Set
    End Property
    Private _marketId As Integer

    <DisplayName("Secondary Label Type")>
    Public Property SecondaryLabelTypeId() As Integer
        Get
            Return _secondaryLabelTypeId
        End Get
        Set(value As Integer)
            _secondaryLabelTypeId = value
        End Set
    End Property
    Private _secondaryLabelTypeId As Integer

End Class
