' Holds the state for listing CustomerProductPricing rows: a queryable source plus paging settings
' and filter choices. Callers fill it through SetData and the properties, then read PaginatedList,
' which pages the stored query using the current Page and PageSize.
Imports System.Collections.Generic
Imports System.Web
Imports Torvovia.Core.Helpers

Public Class CustomerProductPricingIndexData

  Private _queryableItems As IQueryable(Of CustomerProductPricing)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _customerId As Integer
  Private _productId As Integer
  Private _currencyId As Integer

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Replaces the stored query. Call this before reading PaginatedList, because that property reads
  ''' this field on every access.
  ''' </summary>
  Public Sub SetData(queryableItems As IQueryable(Of CustomerProductPricing))
    Me._queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of CustomerProductPricing)
    Get
      ' Builds a new list on each read instead of caching one, so later changes to Page, PageSize
      ' or the query take effect. A Page of Nothing is passed as 0.
      Return New PaginatedList(Of CustomerProductPricing)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
    End Get
  End Property

  Public Property Page As Integer?
    Get
      Return Me._page
    End Get
    Set(value As Integer?)
      Me._page = value
    End Set
  End Property

  Public Property PageSize As Integer
    Get
      Return Me._pageSize
    End Get
    Set(value As Integer)
      Me._pageSize = value
    End Set
  End Property

  ''' <summary>
  ''' The filter values below are only stored here; nothing in this class applies them to the query.
  ''' </summary>
  <System.ComponentModel.DisplayName("Hide Deleted")>
  <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return Me._hideDeleted
    End Get
    Set(value As Boolean)
      Me._hideDeleted = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Customer")>
  Public Property CustomerId As Integer
    Get
      Return Me._customerId
    End Get
    Set(value As Integer)
      Me._customerId = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Product")>
  Public Property ProductId As Integer
    Get
      Return Me._productId
    End Get
    Set(value As Integer)
      Me._productId = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("Currency")>
  Public Property CurrencyId As Integer
    Get
      Return Me._currencyId
    End Get
    Set(value As Integer)
      Me._currencyId = value
    End Set
  End Property

End Class
