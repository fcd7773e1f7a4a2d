' Holds the query plus the paging and filter settings for a payment pool growing region listing,
' and builds a page from them when asked. SetData must run before PaginatedList is read, because
' the property wraps whatever query was last stored.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class PaymentPoolGrowingRegionIndexData
    Private _queryableItems As IQueryable(Of PaymentPoolGrowingRegion)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolGrowingRegion))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentPoolGrowingRegion)
        Get
            ' Each read builds a new list; a missing Page is passed as 0.
            Return New PaginatedList(Of PaymentPoolGrowingRegion)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Payment Pool")>
    Public Property PaymentPoolId As Integer
    <DisplayName("Growing Region")>
    Public Property GrowingRegionId As Integer
End Class
