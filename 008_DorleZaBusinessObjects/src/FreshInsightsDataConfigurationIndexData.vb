' Holds the filter and paging inputs for a listing of FreshInsightsDataConfiguration records and,
' once SetData has supplied the query, wraps it in a PaginatedList built from Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq.Expressions
Imports Torvovia.Core.Helpers

Public Class FreshInsightsDataConfigurationIndexData


    Private _queryableItems As IQueryable(Of FreshInsightsDataConfiguration)
    Public Sub SetData(queryableItems As IQueryable(Of FreshInsightsDataConfiguration))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FreshInsightsDataConfiguration)
        Get
            ' A new list is built on every read, and a missing Page is passed as 0.
            Return New PaginatedList(Of FreshInsightsDataConfiguration)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property


    Public Property Page As Integer?
    Public Property PageSize As Integer


    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Type")> Public Property FreshInsightsDataConfigurationTypeId As Integer


End Class
