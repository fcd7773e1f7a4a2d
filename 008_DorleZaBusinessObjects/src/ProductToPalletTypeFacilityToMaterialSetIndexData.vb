' Holds a query over product-to-pallet-type, facility and material-set records, along with paging
' and filter values, and builds one page of results on request. SetData must run before
' PaginatedList is read, because that property passes the stored query, Page and PageSize to a new
' PaginatedList. The filter properties are only stored here; this class does not apply them to the
' query.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Public Class ProductToPalletTypeFacilityToMaterialSetIndexData
  ''' <summary>
  ''' Nothing until SetData assigns it.
  ''' </summary>
  Private _queryableItems As IQueryable(Of ProductToPalletTypeFacilityToMaterialSet)

  Public Sub New()
  End Sub

  Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductToPalletTypeFacilityToMaterialSet))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList() As PaginatedList(Of ProductToPalletTypeFacilityToMaterialSet)
    Get
      ' Each read builds a new list from the current query and paging values; an unset Page is
      ' passed as 0.
      Return New PaginatedList(Of ProductToPalletTypeFacilityToMaterialSet)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property


  Private _page? As Integer
  Public Property Page() As Integer?
    Get
      Return _page
    End Get
    Set(ByVal value As Integer?)
      _page = value
    End Set
  End Property

  ''' <summary>
  ''' Stays 0 unless a caller sets it.
  ''' </summary>
  Private _pageSize As Integer
  Public Property PageSize() As Integer
    Get
      Return _pageSize
    End Get
    Set(ByVal value As Integer)
      _pageSize = value
    End Set
  End Property


  Private _hideDeleted As Boolean
  ''' <summary>
  ''' These attributes supply the label and the checkbox editor hint for UI rendering.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <DataAnnotations.UIHint("CheckBox")>
  Public Property HideDeleted() As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(value As Boolean)
      _hideDeleted = value
    End Set
  End Property

  Private _productToPalletTypeId As Integer
  <DisplayName("Product To Pallet Type")>
  Public Property ProductToPalletTypeId() As Integer
    Get
      Return _productToPalletTypeId
    End Get
    Set(value As Integer)
      _productToPalletTypeId = value
    End Set
  End Property

  Private _facilityId As Integer
  <DisplayName("Facility")>
  Public Property FacilityId() As Integer
    Get
      Return _facilityId
    End Get
    Set(value As Integer)
      _facilityId = value
    End Set
  End Property

  Private _packagingMaterialSetId As Integer
  <DisplayName("Packaging Material Set")>
  Public Property PackagingMaterialSetId() As Integer
    Get
      Return _packagingMaterialSetId
    End Get
    Set(value As Integer)
      _packagingMaterialSetId = value
    End Set
  End Property

End Class
