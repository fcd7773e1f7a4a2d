' Holds paging settings and filter choices for an invoice approval list, and combines them with a
' query supplied through SetData to build a paginated list.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InvoiceApprovalIndexData
    Private _queryableItems As IQueryable(Of InvoiceApproval)
    Public Sub New()

    End Sub
    ''' <summary>
    ''' PaginatedList uses the query stored here, so call this before reading it.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of InvoiceApproval))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of InvoiceApproval)
        Get
            ' A new list is built on every read from the current query and settings; a Page of
            ' Nothing is passed as 0.
            Return New PaginatedList(Of InvoiceApproval)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Invoice Type")>
    Public Property InvoiceTypeId As Integer
    <DisplayName("App User")>
    Public Property AppUserId As Integer

End Class
