' Holds a query of PaymentPoolPivotOption items with paging and a hide-deleted setting, and builds
' a page from them on demand; SetData must run before PaginatedList is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentPoolPivotOptionIndexData

    Public Sub New()

    End Sub

    Private _queryableItems As IQueryable(Of PaymentPoolPivotOption)
    Public Sub SetData(queryableItems As IQueryable(Of PaymentPoolPivotOption))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentPoolPivotOption)
        Get
            ' A null Page passes as 0, and a new list is built on every read.
            Return New PaginatedList(Of PaymentPoolPivotOption)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <UIHint("CheckBox"), DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean

End Class
