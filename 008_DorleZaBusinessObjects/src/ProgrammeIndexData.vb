' Holds a programme query plus paging and filter values, and wraps that query in a paginated list
' on demand, so SetData must run before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq
Imports System.Web
Imports Torvovia.Core.Helpers

Public Class ProgrammeIndexData

    Private _queryableItems As IQueryable(Of Programme)
    ReadOnly Property PaginatedList As PaginatedList(Of Programme)
        Get
            ' A new list is built on every read, and a null Page passes 0.
            Return New PaginatedList(Of Programme)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Sub SetData(queryableItems As IQueryable(Of Programme))
        _queryableItems = queryableItems
    End Sub

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Group")>
    Public Property ProgrammeGroupId As Integer

End Class
