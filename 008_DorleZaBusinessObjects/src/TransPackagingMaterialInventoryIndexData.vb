''' <summary>
''' Holds a queryable set of TransPackagingMaterialInventory records together with paging values and
''' filter values that carry labels for a form. SetData supplies the query and must be called before
''' PaginatedList is read. PaginatedList then wraps that query with the current Page and PageSize.
''' The filter properties, including HideDeleted and the id fields, are only stored here, and
''' nothing in this class applies them to the query.
''' </summary>
Public Class TransPackagingMaterialInventoryIndexData

    ''' <summary>
    ''' Stays Nothing until SetData runs, so reading PaginatedList before then passes Nothing to the
    ''' list.
    ''' </summary>
    Private _queryableItems As IQueryable(Of TransPackagingMaterialInventory)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of TransPackagingMaterialInventory))
        ' Keeps only the reference to the query. The query is not run here.
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of TransPackagingMaterialInventory)
        Get

            ' A new list is built on every read of the property. A Nothing Page becomes 0 through
            ' GetValueOrDefault, so with Page unset and PageSize 20 the call gets (query, 0, 20).
            ' PaginatedList decides how that page number is read.
            Return New Torvovia.Core.Helpers.PaginatedList(Of TransPackagingMaterialInventory)(_queryableItems, Page.GetValueOrDefault(), PageSize)

        End Get
    End Property

    ''' <summary>
    ''' Nullable, so a page that was never given can be told apart from one that was set explicitly.
    ''' </summary>
    Private _page As Integer?
    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0 if never set and is passed on to PaginatedList unchanged.
    ''' </summary>
    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' DisplayName sets the label and UIHint names a checkbox editor template for UI rendering. The
    ''' value itself is only stored.
    ''' </summary>
    <System.ComponentModel.DisplayName("Hide Deleted")> _
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' This id and the ones below are plain Integers, so an unset filter reads as 0 rather than
    ''' Nothing.
    ''' </summary>
    Private _transHeaderId As Integer
    <System.ComponentModel.DisplayName("Trans Header")> _
    Public Property TransHeaderId As Integer
        Get
            Return _transHeaderId
        End Get
        Set(ByVal value As Integer)
            _transHeaderId = value
        End Set
    End Property

    Private _packagingMaterialInventoryId As Integer
    <System.ComponentModel.DisplayName("Packaging Material Inventory")> _
    Public Property PackagingMaterialInventoryId As Integer
        Get
            Return _packagingMaterialInventoryId
        End Get
        Set(ByVal value As Integer)
            _packagingMaterialInventoryId = value
        End Set
    End Property

    Private _facilityId As Integer
    <System.ComponentModel.DisplayName("Facility")> _
    Public Property FacilityId As Integer
        Get
            Return _facilityId
        End Get
        Set(ByVal value As Integer)
            _facilityId = value
        End Set
    End Property

    Private _packagingMaterialId As Integer
    <System.ComponentModel.DisplayName("Packaging Material")> _
    Public Property PackagingMaterialId As Integer
        Get
            Return _packagingMaterialId
        End Get
        Set(ByVal value As Integer)
            _packagingMaterialId = value
        End Set
    End Property

    Private _packagingPurchaseOrderId As Integer
    <System.ComponentModel.DisplayName("Packaging Purchase Order")> _
    Public Property PackagingPurchaseOrderId As Integer
        Get
            Return _packagingPurchaseOrderId
        End Get
        Set(ByVal value As Integer)
            _packagingPurchaseOrderId = value
        End Set
    End Property

    Private _adjustmentReasonId As Integer
    <System.ComponentModel.DisplayName("Adjustment Reason")> _
    Public Property AdjustmentReasonId As Integer
        Get
            Return _adjustmentReasonId
        End Get
        Set(ByVal value As Integer)
            _adjustmentReasonId = value
        End Set
    End Property

    Private _packagingLocationId As Integer
    <System.ComponentModel.DisplayName("Packaging Location")> _
    Public Property PackagingLocationId As Integer
        Get
            Return _packagingLocationId
        End Get
        Set(ByVal value As Integer)
            _packagingLocationId = value
        End Set
    End Property

End Class
