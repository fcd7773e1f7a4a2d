''' <summary>
''' Holds a FruitLabel query with paging and filter settings for an index view; call SetData before
''' reading PaginatedList, which pages that query by Page and PageSize.
''' </summary>
Public Class FruitLabelIndexData
    Private _queryableItems As IQueryable(Of FruitLabel)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of FruitLabel))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of FruitLabel)
        Get
            ' Builds a new list on every read; a null Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of FruitLabel)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
