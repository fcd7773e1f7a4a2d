' Holds a queryable set of freight EDI export formats together with paging settings and a
' hide-deleted flag, and builds a page of results from them on request.
Imports DorleZa.Models
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class FreightEdiExportFormatIndexData

    Private _queryableItems As IQueryable(Of FreightEdiExportFormat)

    Public Sub SetData(queryableItems As IQueryable(Of FreightEdiExportFormat))
        _queryableItems = queryableItems
    End Sub


    Public ReadOnly Property PaginatedList As PaginatedList(Of FreightEdiExportFormat)
        Get
            ' A new list is built on each read, so SetData must run first; a missing Page is
            ' passed as 0.
            Return New PaginatedList(Of FreightEdiExportFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
