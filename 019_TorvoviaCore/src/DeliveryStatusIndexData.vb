' Holds the paging and filter inputs for a list of DeliveryStatus items and builds the current
' page from the query handed to SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class DeliveryStatusIndexData
  Private _queryableItems As System.Linq.IQueryable(Of DeliveryStatus)

    Public Sub SetData(queryableItems As IQueryable(Of DeliveryStatus))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of DeliveryStatus)
        Get
            ' A new page is built on every read; a null Page becomes 0, and SetData has to run
            ' first or the query passed on is Nothing.
            Return New Helpers.PaginatedList(Of DeliveryStatus)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
