' Holds a query of CustomFileFormatInvoiceType items along with paging settings and a hide-deleted
' flag, and turns them into a paged list when asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomFileFormatInvoiceTypeIndexData

    Private _queryableItems As IQueryable(Of CustomFileFormatInvoiceType)
    Public Sub SetData(queryableItems As IQueryable(Of CustomFileFormatInvoiceType))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Builds a new PaginatedList on every read from the query stored by SetData; a null Page is
    ''' passed as 0.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomFileFormatInvoiceType)
        Get
            Return New PaginatedList(Of CustomFileFormatInvoiceType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
