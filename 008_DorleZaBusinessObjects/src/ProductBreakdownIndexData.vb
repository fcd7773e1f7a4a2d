' Holds paging and filter settings for a product breakdown listing and pages a query given through
' SetData, which must run before PaginatedList is read because that property uses the stored
' query.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class ProductBreakdownIndexData

    Private _queryableItems As IQueryable(Of ProductBreakdown)

    Public Sub SetData(queryableItems As IQueryable(Of ProductBreakdown))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductBreakdown)
        Get
            ' A new list is built on every read, and a null Page is passed as 0.
            Return New PaginatedList(Of ProductBreakdown)(_queryableItems, If(Page, 0), PageSize)
        End Get
    End Property


    Public Property Page As Integer?
    Public Property PageSize As Integer
    <ComponentModel.DataAnnotations.UIHint("CheckBox")> <DisplayName("Hide Deleted")> _
    Public Property HideDeleted As Boolean

    <DisplayName("Product")> _
    Public Property ProductId As Integer
    <DisplayName("Sub Product")> _
    Public Property SubProductId As Integer

End Class
