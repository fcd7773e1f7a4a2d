' Holds the query, paging settings and filter fields for an index view of PalletToPalletIndicator
' rows; SetData must supply the query before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class PalletToPalletIndicatorIndexData
    Public Sub New()
        MyBase.New()
    End Sub

    Private _queryableItems As IQueryable(Of PalletToPalletIndicator)
    Public Sub SetData(queryableItems As IQueryable(Of PalletToPalletIndicator))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PalletToPalletIndicator)
        Get
            ' Builds a new list on every read from the stored query; a null Page is passed as 0,
            ' and Nothing is passed if SetData was never called.
            Return New PaginatedList(Of PalletToPalletIndicator)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Pallet")>
    Public Property PalletId As Integer

    <DisplayName("Pallet Indicator")>
    Public Property PalletIndicatorId As Integer

End Class
