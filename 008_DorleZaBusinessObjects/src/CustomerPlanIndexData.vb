' Holds paging and filter inputs for a customer plan index and builds one page of results from a
' query that is passed in separately through SetData.
Imports DorleZa.DapperObjects.Models
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports DorleZa.Interfaces.Models
Public Class CustomerPlanIndexData
    Private _queryableItems As IQueryable(Of CustomerPlan)
    Sub New()

    End Sub
    ''' <summary>
    ''' The query is stored as given, and PaginatedList reads it, so SetData should be called first.
    ''' </summary>
    Sub SetData(queryableItems As IQueryable(Of CustomerPlan))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomerPlan)
        Get
            ' A new list is built on every read, and a null Page is passed as 0 by
            ' GetValueOrDefault.
            Return New PaginatedList(Of CustomerPlan)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Type")>
    Public Property CustomerPlanTypeId As Integer
    <DisplayName("Season")>
    Public Property SeasonId As Integer
End Class
