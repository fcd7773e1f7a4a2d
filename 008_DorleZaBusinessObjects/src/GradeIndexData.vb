' Holds a grade query and paging settings for an index view: call SetData before reading
' PaginatedList, which builds a fresh page from the stored query on every read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class GradeIndexData

    Private _queryableItems As IQueryable(Of Grade)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of Grade))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of Grade)
        Get
            ' A null Page is passed on as 0.
            Return New PaginatedList(Of Grade)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
