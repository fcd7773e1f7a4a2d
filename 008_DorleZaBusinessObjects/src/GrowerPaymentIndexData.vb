' Holds the filter and paging settings for a grower payment index, and turns a query passed in
' through SetData into one page of results.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class GrowerPaymentIndexData
    Private _queryableItems As IQueryable(Of GrowerPayment)
    Public Sub New()

    End Sub
    Public Sub SetData(queryableItems As IQueryable(Of GrowerPayment))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of GrowerPayment)
        Get
            ' Builds a new list on every read from the query stored by SetData, so SetData must be
            ' called first; a missing Page is passed as 0.
            Return New PaginatedList(Of GrowerPayment)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Payment Run")>
    Public Property PaymentRunId As Integer

    <DisplayName("Packrun")>
    Public Property PackrunId As Integer

End Class
