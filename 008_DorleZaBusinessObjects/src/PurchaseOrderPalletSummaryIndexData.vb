' Holds paging settings and filter choices for a pallet summary index, and pages a query supplied
' through SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports System.Linq

Public Class PurchaseOrderPalletSummaryIndexData

  Private _queryableItems As IQueryable(Of PurchaseOrderPalletSummary)
  ''' <summary>
  ''' Must be called before PaginatedList is read; otherwise the list is built from Nothing.
  ''' </summary>
  Public Sub SetData(ByVal queryableItems As IQueryable(Of PurchaseOrderPalletSummary))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of PurchaseOrderPalletSummary)
    Get
      ' A new list is made on each read; a missing Page is passed as 0.
      Return New PaginatedList(Of PurchaseOrderPalletSummary)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property

  Public Property Page As Nullable(Of Integer)
  Public Property PageSize As Integer

  <UIHint("CheckBox")> <DisplayName("Hide Deleted")>
  Public Property HideDeleted As Boolean

  <DisplayName("Purchase Order")>
  Public Property PurchaseOrderId As Integer

  <DisplayName("Pallet Type")>
  Public Property PalletTypeId As Integer
End Class
