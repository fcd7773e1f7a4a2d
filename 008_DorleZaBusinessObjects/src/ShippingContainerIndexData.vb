' Holds a container query with paging and filter values, and pages that query on demand once
' SetData has supplied it.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ShippingContainerIndexData
    Private _queryableItems As IQueryable(Of ShippingContainer)

    Public Sub SetData(queryableItems As IQueryable(Of ShippingContainer))
        ' Stores the query only; nothing is paged until PaginatedList is read.
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ShippingContainer)
        Get
            ' Builds a new list on every read; a null Page is passed as 0, so Page Nothing with
            ' PageSize 10 passes 0 and 10.
            Return New PaginatedList(Of ShippingContainer)(_queryableItems,
                                                  Page.GetValueOrDefault,
                                                  PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Container Type")>
    Public Property ContainerTypeId As Integer
    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer
End Class
