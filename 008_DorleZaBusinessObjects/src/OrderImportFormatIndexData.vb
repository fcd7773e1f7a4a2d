' Wraps an order import format query with paging and filter settings, and builds a paginated list
' from it on request.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class OrderImportFormatIndexData
    Private _queryableItems As IQueryable(Of OrderImportFormat)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' This must run before PaginatedList is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of OrderImportFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of OrderImportFormat)
        Get
            ' The list is rebuilt on each read, and an unset Page is passed as 0.
            Return New PaginatedList(Of OrderImportFormat)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property


    Public Property Page As Nullable(Of Integer)
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
