' Carries a queryable set of payment pool brand records with paging and filter values, and turns
' them into a PaginatedList on request. The caller hands over the query through SetData and sets
' Page and PageSize before reading PaginatedList.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentPoolBrandIndexData
  ''' <summary>
  ''' Set only by SetData; reading PaginatedList before that passes Nothing to the PaginatedList
  ''' constructor.
  ''' </summary>
  Private _queryableItems As IQueryable(Of PaymentPoolBrand)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _paymentPoolId As Integer
  Private _brandId As Integer

  Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolBrand))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentPoolBrand)
    Get
      ' A new list is built on every read, and an unset Page becomes 0 through GetValueOrDefault.
      Return New PaginatedList(Of PaymentPoolBrand)(_queryableItems, Page.GetValueOrDefault, PageSize)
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

  <DisplayName("Hide Deleted"), UIHint("CheckBox")>
  Public Property HideDeleted() As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(ByVal value As Boolean)
      _hideDeleted = value
    End Set
  End Property
  ''' <summary>
  ''' Like BrandId and HideDeleted, this value is kept here but never applied to _queryableItems by
  ''' this class, and it stays 0 until set.
  ''' </summary>
  <DisplayName("Payment Pool")>
  Public Property PaymentPoolId() As Integer
    Get
      Return _paymentPoolId
    End Get
    Set(ByVal value As Integer)
      _paymentPoolId = value
    End Set
  End Property

  <DisplayName("Brand")>
  Public Property BrandId() As Integer
    Get
      Return _brandId
    End Get
    Set(ByVal value As Integer)
      _brandId = value
    End Set
  End Property
End Class
