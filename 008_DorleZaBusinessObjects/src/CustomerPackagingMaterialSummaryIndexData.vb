' Holds the paging and filter settings for a list of customer packaging material summaries, and
' pages a query that the caller supplies through SetData before reading PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomerPackagingMaterialSummaryIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called.
    ''' </summary>
    Private _queryableItems As IQueryable(Of CustomerPackagingMaterialSummary)

    Public Sub SetData(queryableItems As IQueryable(Of CustomerPackagingMaterialSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of CustomerPackagingMaterialSummary)
        Get
            ' A new list is built on every read, and a missing Page is passed as 0.
            Return New PaginatedList(Of CustomerPackagingMaterialSummary)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Customer")>
    Public Property CustomerId As Integer

    <DisplayName("Packaging Material")>
    Public Property PackagingMaterialId As Integer

End Class
