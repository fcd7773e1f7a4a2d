' Holds a DateType query with paging and filter settings, and builds a new PaginatedList from them
' on each read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class DateTypeIndexData

    Private _queryableItems As IQueryable(Of DateType)
    ''' <summary>
    ''' SetData must run before PaginatedList is read, since the list is built from this stored
    ''' query.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of DateType))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DateType)
        Get
            ' A Page of Nothing becomes 0 through GetValueOrDefault.
            Return New PaginatedList(Of DateType)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
    Public Property PageSize As Integer

    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean
End Class
