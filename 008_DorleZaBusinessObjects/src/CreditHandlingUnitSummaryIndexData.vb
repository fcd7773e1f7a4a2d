' Holds the filter and paging values for a credit handling unit summary index, and turns the query
' passed to SetData into a paginated list when asked.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class CreditHandlingUnitSummaryIndexData

    Private _queryableItems As IQueryable(Of CreditHandlingUnitSummary)
    Public Sub SetData(queryableItems As IQueryable(Of CreditHandlingUnitSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CreditHandlingUnitSummary)
        Get
            ' Builds a new list on every read from whatever SetData last stored, passing a missing
            ' Page as 0.
            Return New PaginatedList(Of CreditHandlingUnitSummary)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Credit Note")>
    Public Property CreditNoteId As Integer

    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId As Integer

End Class
