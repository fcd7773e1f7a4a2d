' Holds the FilterOperator query for a paged list, with a page number, a page size and a Hide
' Deleted checkbox flag.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class FilterOperatorIndexData
  Private _queryableItems As System.Linq.IQueryable(Of FilterOperator)

    Public Sub SetData(queryableItems As IQueryable(Of FilterOperator))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' Nothing is cached: each read wraps the stored query with the current Page and PageSize.
    ''' </summary>
    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of FilterOperator)
        Get
            Return New Helpers.PaginatedList(Of FilterOperator)(_queryableItems, Page, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
