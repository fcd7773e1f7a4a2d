' Holds a supply plan index view's filter and paging values, and builds a paginated list on
' request from a stored supply plan query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SupplyPlanIndexData

    Private _queryableItems as IQueryable(Of SupplyPlan)

    Public Sub SetData(queryableItems As IQueryable(Of SupplyPlan))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of SupplyPlan)
        Get
            ' A new list is built on every read from the query last passed to SetData, and a
            ' missing Page is passed as 0.
            Return New PaginatedList(Of SupplyPlan)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() as Integer?
    Public Property PageSize() as Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Active")>
    Public Property Active As Boolean
    <DisplayName("Start Date")>
    Public Property StartDate As DateTime
    <DisplayName("End Date")>
    Public Property EndDate As DateTime
End Class
