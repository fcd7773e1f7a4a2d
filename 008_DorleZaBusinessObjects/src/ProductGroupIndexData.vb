' Holds a product group query together with paging and filter values for an index view; SetData
' stores the query, and each read of PaginatedList pages it using the current Page and PageSize.
Imports Torvovia.Core.Helpers
Imports System.Linq
Imports System.Web

Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class ProductGroupIndexData
  Private _queryableItems As IQueryable(Of ProductGroup)
  Private _page As Integer?
  Private _pageSize As Integer
  Private _hideDeleted as Boolean
  Private _paymentMethodId As Integer

  ''' <summary>
  ''' The query is stored as given and is not run here, so SetData should come before PaginatedList
  ''' is read.
  ''' </summary>
  Public Sub SetData(queryableItems As IQueryable(Of ProductGroup))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList() As PaginatedList(Of ProductGroup)
    Get
      ' A new list is built on every read, and a Page of Nothing is passed as 0.
      Return New PaginatedList(Of ProductGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property

  Property Page() As Integer?
    Get
      Return _page
    End Get
    Set(value As Integer?)
      _page = value
    End Set
  End Property

  Property PageSize() As Integer
    Get
      Return _pageSize
    End Get
    Set(value As Integer)
      _pageSize = value
    End Set
  End Property

  ''' <summary>
  ''' DisplayName and UIHint give the label and editor template used when this property is rendered.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Property HideDeleted() As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(value As Boolean)
      _hideDeleted = value
    End Set
  End Property
  <DisplayName("Payment Method")>
  Property PaymentMethodId() As Integer
    Get
      Return _paymentMethodId
    End Get
    Set(value As Integer)
      _paymentMethodId = value
    End Set
  End Property
End Class
