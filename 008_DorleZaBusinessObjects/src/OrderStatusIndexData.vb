''' <summary>
''' Holds an order-status query together with paging and a hide-deleted setting; SetData supplies
''' the query, and PaginatedList pages over it using Page and PageSize.
''' </summary>
Public Class OrderStatusIndexData

    Private _queryableItems As IQueryable(Of OrderStatus)
    Public Sub SetData(queryableItems As IQueryable(Of OrderStatus))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of OrderStatus)
        Get
            ' A new list is built on each read, and a null Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of OrderStatus)(_queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
