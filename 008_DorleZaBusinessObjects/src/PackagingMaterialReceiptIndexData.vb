' Holds a query of packaging material receipts together with paging values and filter values for a
' receipt index. The caller hands over the query through SetData, then reads PaginatedList, which
' combines that query with Page and PageSize. The filter properties only store values and carry
' display metadata; nothing in this class applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackagingMaterialReceiptIndexData

#Region "Fields"
    ''' <summary>
    ''' Set only through SetData and read by PaginatedList, so SetData must run before PaginatedList
    ''' is read, or Nothing is passed on.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackagingMaterialReceipt)
#End Region

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackagingMaterialReceipt))
        _queryableItems = queryableItems
    End Sub

#Region "Properties"
    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of PackagingMaterialReceipt)
        Get
            ' A new list is built on every read. A Nothing Page becomes 0 through
            ' GetValueOrDefault, so with Page unset and PageSize 20 the call receives (query, 0,
            ' 20).
            Return New Torvovia.Core.Helpers.PaginatedList(Of PackagingMaterialReceipt)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Private _page As Nullable(Of Integer)
    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _page = value
        End Set
    End Property

    Private _pageSize As Integer
    ''' <summary>
    ''' Stays 0 until assigned and is passed on without any check.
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

#Region "Filter Properties"
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' DisplayName supplies the label text, and UIHint asks for an editor template named CheckBox.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")> Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    Private _packagingMaterialSupplierId As Integer
    <DisplayName("Packaging Material Supplier")>
    Public Property PackagingMaterialSupplierId() As Integer
        Get
            Return _packagingMaterialSupplierId
        End Get
        Set(ByVal value As Integer)
            _packagingMaterialSupplierId = value
        End Set
    End Property

    Private _facilityId As Integer
    <DisplayName("Facility")>
    Public Property FacilityId() As Integer
        Get
            Return _facilityId
        End Get
        Set(ByVal value As Integer)
            _facilityId = value
        End Set
    End Property

    ''' <summary>
    ''' An unset date is DateTime.MinValue, just as the unset Integer ids above and below are 0.
    ''' </summary>
    Private _receiptedDate As DateTime
    <DisplayName("Receipted Date")>
    Public Property ReceiptedDate() As DateTime
        Get
            Return _receiptedDate
        End Get
        Set(ByVal value As DateTime)
            _receiptedDate = value
        End Set
    End Property

    Private _packagingMaterialReceiptStatusId As Integer
    <DisplayName("Status")>
    Public Property PackagingMaterialReceiptStatusId() As Integer
        Get
            Return _packagingMaterialReceiptStatusId
        End Get
        Set(ByVal value As Integer)
            _packagingMaterialReceiptStatusId = value
        End Set
    End Property

#End Region

End Class
