' Holds the filter and paging inputs for a packrun product rate index, along with a query that
' SetData stores and PaginatedList wraps for the requested page.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunProductRateIndexData
  Dim _queryableItems As IQueryable(Of PackrunProductRate)
  Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunProductRate))
    _queryableItems = queryableItems
  End Sub
  Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunProductRate)
    Get
      ' Each read builds a new PaginatedList from the query SetData last stored, or Nothing if
      ' SetData was never called; a missing Page is passed as 0.
      Return New PaginatedList(Of PackrunProductRate)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property
  Public Property Page As Integer?
  Public Property PageSize As Integer
  <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean
  <DisplayName("Packrun")> Public Property PackrunId As Integer
  <DisplayName("Payment Run")> Public Property PaymentRunId As Integer
  <DisplayName("Product")> Public Property ProductId As Integer

End Class
