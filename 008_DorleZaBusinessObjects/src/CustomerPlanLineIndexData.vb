' Holds paging values and list filters for customer plan lines, and turns a query passed to
' SetData into one page of results.
Imports DorleZa.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CustomerPlanLineIndexData
    Private _queryableItems As IQueryable(Of CustomerPlanLine)

    Public Sub SetData(queryableItems As IQueryable(Of CustomerPlanLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of CustomerPlanLine)
        Get
            ' A new list is built from the stored query on every read, so SetData must be called
            ' first; a null Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of CustomerPlanLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Customer Plan")>
    Public Property CustomerPlanId As Integer
    <DisplayName("Growing Method")>
    Public Property GrowingMethodId As Integer
    <DisplayName("Customer Group")>
    Public Property CustomerGroupId As Integer
End Class
