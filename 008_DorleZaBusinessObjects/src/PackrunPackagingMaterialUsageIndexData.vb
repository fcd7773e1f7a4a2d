' Wraps a stored packaging-material-usage query and its page inputs in a new paginated list on
' each read of PaginatedList, so SetData must be called before that read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PackrunPackagingMaterialUsageIndexData

    Private _queryableItems As IQueryable(Of PackrunPackagingMaterialUsage)

    ''' <summary>
    ''' Only keeps the query; it is handed on when PaginatedList is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PackrunPackagingMaterialUsage))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunPackagingMaterialUsage)
        Get
            ' GetValueOrDefault turns a Nothing Page into 0, so Page Nothing with PageSize 20
            ' passes 0 and 20.
            Return New PaginatedList(Of PackrunPackagingMaterialUsage)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Packrun")>
    Public Property PackrunId As Integer
    <DisplayName("Packaging Material")>
    Public Property PackagingMaterialId As Integer

End Class
