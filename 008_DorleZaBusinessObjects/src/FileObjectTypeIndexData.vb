' Holds a FileObjectType query plus paging and filter inputs, and builds one page of results from
' them when asked.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class FileObjectTypeIndexData

    Private _queryableItems As IQueryable(Of FileObjectType)
    ''' <summary>
    ''' Call this before reading PaginatedList, which hands the stored query to the list unchanged.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of FileObjectType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FileObjectType)
        Get
            ' A new list is built on every read, and a missing Page becomes 0.
            Return New PaginatedList(Of FileObjectType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As System.Nullable(Of Integer)
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
