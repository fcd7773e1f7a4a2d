' Carries the state of a paged, filterable listing of packaging material transactions. A caller
' hands in a query through SetData, sets Page and PageSize, and reads PaginatedList to get one
' page. The filter properties are only stored here and are never applied to the query by this
' class.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class PackagingMaterialTransactionIndexData
    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList reads it as it stands.
    ''' </summary>
    Private _queryableItems As IQueryable(Of PackagingMaterialTransaction)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackagingMaterialTransaction))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingMaterialTransaction)
    Get
        ' Builds a new PaginatedList on every read from the current query, Page and PageSize, and
        ' a null Page is passed as 0 through GetValueOrDefault.
        Return New PaginatedList(Of PackagingMaterialTransaction)(_queryableItems,Page.GetValueOrDefault,PageSize)
    End Get
    End Property
    Private _page As Integer?
    Public Property Page() As Integer?
    Get
        Return _page
    End Get
    Set(value As Integer?)
        _page = value
    End Set
    End property
    Private _pageSize As Integer
    Public Property PageSize() As Integer
    Get
        Return _pageSize
    End Get
    Set(value As Integer)
        _pageSize = value
    End Set
    End property
    Private _hideDeleted As Boolean
    ''' <summary>
    ''' Gives the display label and the CheckBox template hint for this property wherever the model
    ''' is rendered.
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
    End property
    ''' <summary>
    ''' Like the other Integer ids, this holds 0 until a value is set.
    ''' </summary>
    Private _packagingPurchaseOrderId As Integer
    <DisplayName("Packaging Purchase Order")>
    Public Property PackagingPurchaseOrderId() As Integer
    Get
        Return _packagingPurchaseOrderId
    End Get
    Set(value As Integer)
        _packagingPurchaseOrderId = value
    End Set
    End property
    Private _packagingMaterialReceiptId As Integer
    <DisplayName("Packaging Material Receipt")>
    Public Property PackagingMaterialReceiptId() As Integer
    Get
        Return _packagingMaterialReceiptId
    End Get
    Set(value As Integer)
        _packagingMaterialReceiptId = value
    End Set
    End property
    Private _appUserId As Integer
    <DisplayName("App User")>
    Public Property AppUserId() As Integer
    Get
        Return _appUserId
    End Get
    Set(value As Integer)
        _appUserId = value
    End Set
    End property
    Private _facilityId As Integer
    <DisplayName("Facility")>
    Public Property FacilityId() As Integer
    Get
        Return _facilityId
    End Get
    Set(value As Integer)
        _facilityId = value
    End Set
    End property
End Class
