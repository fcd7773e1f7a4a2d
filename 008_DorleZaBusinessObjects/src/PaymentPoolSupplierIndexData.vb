' Holds a query of payment pool suppliers plus the paging and filter values an index view binds
' to, and pages that query when PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentPoolSupplierIndexData
  Private _queryableItems As IQueryable(Of PaymentPoolSupplier)

  ''' <summary>
  ''' Call this before reading PaginatedList, which reads this field.
  ''' </summary>
  Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolSupplier))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentPoolSupplier)
    Get
      ' Builds a new list on each read; a null Page is passed as 0.
      Return New PaginatedList(Of PaymentPoolSupplier)(_queryableItems, Page.GetValueOrDefault, PageSize)
    End Get
  End Property

  Public Property Page As Integer?
  Public Property PageSize As Integer

  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
  <DisplayName("Payment Pool")>
  Public Property PaymentPoolId As Integer
  <DisplayName("Supplier")>
  Public Property SupplierId As Integer
End Class
