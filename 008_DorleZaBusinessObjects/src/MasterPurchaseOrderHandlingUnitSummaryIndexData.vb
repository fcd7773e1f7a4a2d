' Holds the filter and paging values for an index view of master purchase order handling unit
' summaries, and wraps a query supplied through SetData into a paginated list.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class MasterPurchaseOrderHandlingUnitSummaryIndexData
    ''' <summary>
    ''' PaginatedList reads this on every access, so it uses whatever query SetData last assigned.
    ''' </summary>
    Private _queryableItems As IQueryable(Of MasterPurchaseOrderHandlingUnitSummary)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of MasterPurchaseOrderHandlingUnitSummary))
        Me._queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of MasterPurchaseOrderHandlingUnitSummary)
        Get
            ' Builds a new list on each read; an unset Page is passed as 0.
            Return New PaginatedList(Of MasterPurchaseOrderHandlingUnitSummary)(Me._queryableItems, Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Master Purchase Order")>
    Public Property MasterPurchaseOrderId As Integer
    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId As Integer
End Class
