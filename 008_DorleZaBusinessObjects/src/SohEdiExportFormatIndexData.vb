' Holds a query of SohEdiExportFormat records with paging settings and a hide-deleted flag;
' SetData supplies the query that PaginatedList pages over.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class SohEdiExportFormatIndexData
    Private _queryableItems As IQueryable(Of SohEdiExportFormat)
    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of SohEdiExportFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SohEdiExportFormat)
        Get
            ' Builds a new list on every read. A missing Page passes 0, so Page = Nothing with
            ' PageSize 20 gives (query, 0, 20).
            Return New PaginatedList(Of SohEdiExportFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer


    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
