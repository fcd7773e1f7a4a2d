' Holds filter and paging settings for a list of PaymentPoolHandlingUnitCost records, and wraps a
' query given through SetData in a PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentPoolHandlingUnitCostIndexData

    Private _queryableItems As IQueryable(Of PaymentPoolHandlingUnitCost)
    ''' <summary>
    ''' Call this before reading PaginatedList, since until then the stored query is Nothing.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolHandlingUnitCost))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PaymentPoolHandlingUnitCost)
        Get
            ' A new list is built on every read, and a Page of Nothing becomes 0.
            Return New PaginatedList(Of PaymentPoolHandlingUnitCost)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Payment Pool")>
    Public Property PaymentPoolId() As Integer

    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId() As Integer

    <DisplayName("Cost Type")>
    Public Property CostTypeId() As Integer
End Class
