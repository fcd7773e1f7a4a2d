' Holds the paging and filter values for a packrun QC lot index, plus a query set through SetData
' that PaginatedList pages on each read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunQcLotIndexData
    Private _queryableItems As IQueryable(Of PackrunQcLot)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunQcLot))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunQcLot)
        Get
            ' A null Page is passed as 0; each read builds a new list from whatever query SetData
            ' last stored.
            Return New PaginatedList(Of PackrunQcLot)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Packrun")>
    Public Property PackrunId As Integer
End Class
