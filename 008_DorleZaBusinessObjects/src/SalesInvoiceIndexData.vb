' Holds the paging and filter values for a sales invoice index and wraps a stored invoice query in
' a paginated list; SetData must run before PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class SalesInvoiceIndexData
    Private _queryableItems As IQueryable(Of SalesInvoice)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of SalesInvoice))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of SalesInvoice)
        Get
            ' A new list is built on every read, and an unset Page is passed as 0.
            Return New PaginatedList(Of SalesInvoice)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page() As Integer?
    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Despatch")>
    Public Property DespatchId() As Integer

    <DisplayName("App User")>
    Public Property AppUserId() As Integer
End Class
