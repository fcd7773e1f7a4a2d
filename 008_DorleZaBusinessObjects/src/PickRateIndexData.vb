' Holds pick-rate index settings; the caller stores a query with SetData, then each read of
' PaginatedList builds a new list from it using Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PickRateIndexData
    Private _queryableItems As IQueryable(Of PickRate)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PickRate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PickRate)
        Get
            ' A Nothing Page is passed as 0, and if SetData never ran, Nothing is passed as the
            ' query.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PickRate)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Property Page() As Integer?

    Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean
End Class
