' Holds a query of PackrunPaymentType items plus paging and hide-deleted settings; SetData
' supplies the query that PaginatedList pages using Page and PageSize.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class PackrunPaymentTypeIndexData

    Private _queryableItems As IQueryable(Of PackrunPaymentType)

    Public Sub SetData(queryableItems As IQueryable(Of PackrunPaymentType))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of PackrunPaymentType)
        Get
            ' Builds a new list on every read, so it uses the current Page and PageSize; a null
            ' Page becomes 0 through GetValueOrDefault.
            Return New PaginatedList(Of PackrunPaymentType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer
    Private _hideDeleted As Boolean
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
