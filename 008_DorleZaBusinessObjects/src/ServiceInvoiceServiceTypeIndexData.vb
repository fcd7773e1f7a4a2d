' Holds a queryable set of service types plus the paging and filter inputs for an index view, and
' builds a paginated list from them when read. SetData should supply the query before
' PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Public Class ServiceInvoiceServiceTypeIndexData

    Private _queryableItems As IQueryable(Of ServiceInvoiceServiceType)

    Public Sub SetData(queryableItems As IQueryable(Of ServiceInvoiceServiceType))

        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ServiceInvoiceServiceType)

        Get
            ' A new list is built on every read. A missing Page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of ServiceInvoiceServiceType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Charge Method")>
    Public Property ChargeMethodId() As Integer
End Class
