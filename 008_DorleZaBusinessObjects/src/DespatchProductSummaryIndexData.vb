' Holds the paging settings and filter values for an index view of DespatchProductSummary records,
' together with the query the caller supplies. A caller passes the query into SetData, sets Page
' and PageSize, and then reads PaginatedList, which wraps that query with those two values.
' SetData has to come first, because PaginatedList reads the stored query without checking it.
' Nothing in this class uses HideDeleted or the id properties to filter the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DespatchProductSummaryIndexData

#Region "Private Variables"
  ''' <summary>
  ''' Set only by SetData. PaginatedList passes it on as it is.
  ''' </summary>
  Private _queryableItems As IQueryable(Of DespatchProductSummary)
  Private _page? As Integer
  Private _pageSize As Integer
  Private _hideDeleted As Boolean
  Private _despatchId As Integer
  Private _inwardsReceiptId As Integer
  Private _inwardsReceiptProductId As Integer
  Private _productId As Integer
  Private _paymentAccountId As Integer
  Private _pickTypeId As Integer
  Private _despatchProductSummaryTypeId As Integer
#End Region

#Region "Lookup Data Properties"
  'NONE
#End Region

#Region "Other Properties"
  Public Sub SetData(queryableItems As IQueryable(Of DespatchProductSummary))
    _queryableItems = queryableItems
  End Sub
  ''' <summary>
  ''' Each read builds a new list from the query, page and page size as they are at that moment. For
  ''' example, with Page left as Nothing and PageSize at 20, the call becomes (query, 0, 20).
  ''' </summary>
  Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of DespatchProductSummary)
    Get
      Return New Torvovia.Core.Helpers.PaginatedList(Of DespatchProductSummary)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
    End Get
  End Property

  ''' <summary>
  ''' Nothing means no page was given. Only PaginatedList turns that into 0.
  ''' </summary>
  Public Property Page() As Integer?
    Get
      Return _page
    End Get
    Set(value As Integer?)
      _page = value
    End Set
  End Property
  Public Property PageSize() As Integer
    Get
      Return _pageSize
    End Get
    Set(value As Integer)
      _pageSize = value
    End Set
  End Property

  ''' <summary>
  ''' UIHint names "CheckBox" as the editor template, and DisplayName supplies the label.
  ''' </summary>
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
    Get
      Return _hideDeleted
    End Get
    Set(value As Boolean)
      _hideDeleted = value
    End Set
  End Property

  ''' <summary>
  ''' This and the id properties below only store values, and each one reads as 0 until it is set.
  ''' </summary>
  <DisplayName("Despatch")>
  Public Property DespatchId As Integer
    Get
      Return _despatchId
    End Get
    Set(ByVal value As Integer)
      _despatchId = value
    End Set
  End Property
  <DisplayName("Inwards Receipt")>
  Public Property InwardsReceiptId As Integer
    Get
      Return _inwardsReceiptId
    End Get
    Set(ByVal value As Integer)
      _inwardsReceiptId = value
    End Set
  End Property
  <DisplayName("Inwards Receipt Product")>
  Public Property InwardsReceiptProductId As Integer
    Get
      Return _inwardsReceiptProductId
    End Get
    Set(ByVal value As Integer)
      _inwardsReceiptProductId = value
    End Set
  End Property
  <DisplayName("Product")>
  Public Property ProductId As Integer
    Get
      Return _productId
    End Get
    Set(ByVal value As Integer)
      _productId = value
    End Set
  End Property
  <DisplayName("Payment Account")>
  Public Property PaymentAccountId As Integer
    Get
      Return _paymentAccountId
    End Get
    Set(ByVal value As Integer)
      _paymentAccountId = value
    End Set
  End Property
  <DisplayName("Pick Type")>
  Public Property PickTypeId As Integer
    Get
      Return _pickTypeId
    End Get
    Set(ByVal value As Integer)
      _pickTypeId = value
    End Set
  End Property
  <DisplayName("Type")>
  Public Property DespatchProductSummaryTypeId As Integer
    Get
      Return _despatchProductSummaryTypeId
    End Get
    Set(ByVal value As Integer)
      _despatchProductSummaryTypeId = value
    End Set
  End Property

#End Region
End Class
