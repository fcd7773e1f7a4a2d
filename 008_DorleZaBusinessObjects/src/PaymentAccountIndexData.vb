' Holds the query and filter settings for a paged list of payment accounts; the caller passes the
' query to SetData, and PaginatedList then pages it using Page and PageSize.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentAccountIndexData

    Private _queryableItems As IQueryable(Of PaymentAccount)

    Public Sub SetData(queryableItems As IQueryable(Of PaymentAccount))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentAccount)
        Get
            ' Each read builds a new list. A null Page is passed as 0, and the query is Nothing
            ' until SetData is called.
            Return New PaginatedList(Of PaymentAccount)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean


    <DisplayName("Payment Group")>
    Public Property PaymentGroupId As Integer

    <DisplayName("Include Inwards Receipts")>
    Public Property IncludeInwardsReceipts As Boolean

End Class
