' Holds paging and a hide-deleted flag for a tag-type list, and builds a paginated list from the
' query supplied through SetData.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class TagTypeIndexData
    Private _queryableItems As IQueryable(Of TagType)
    ''' <summary>
    ''' Call before reading PaginatedList, otherwise it is given Nothing.
    ''' </summary>
    Sub SetData(ByVal queryableItems As IQueryable(Of TagType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of TagType)
        Get
            ' A new list is built on each read, and a missing Page becomes 0.
            Return New PaginatedList(Of TagType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <ComponentModel.DisplayName("Hide Deleted")>
    <ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
