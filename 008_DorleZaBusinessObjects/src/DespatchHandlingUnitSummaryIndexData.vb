' Holds a query of despatch handling unit summaries together with paging and filter values.
' SetData must run before PaginatedList is read, because the list is built from the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DespatchHandlingUnitSummaryIndexData
  Private _queryableItems As IQueryable(Of DespatchHandlingUnitSummary)
  Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchHandlingUnitSummary))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList() As PaginatedList(Of DespatchHandlingUnitSummary)
    Get
      ' Builds a new list on every read; a null Page is passed as 0 through GetValueOrDefault.
      Return New PaginatedList(Of DespatchHandlingUnitSummary)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
    End Get
  End Property

  Public Property Page() As Integer?

  Public Property PageSize As Integer

#Region "Available Filters"
  <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted As Boolean
  <DisplayName("Despatch")> Public Property DespatchId As Integer
  <DisplayName("Handling Unit")> Public Property HandlingUnitId As Integer
  <DisplayName("Credit Note")> Public Property CreditNoteId As Integer

#End Region
End Class
