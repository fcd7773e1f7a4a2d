' Holds a listing query plus page number, page size and a hide-deleted flag, and turns the query
' into a paginated list whenever one is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class MarketStoreTaxInvoiceFormatIndexData

    Private _queryableItems As IQueryable(Of MarketStoreTaxInvoiceFormat)

    Public Sub SetData(queryableItems As IQueryable(Of MarketStoreTaxInvoiceFormat))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of MarketStoreTaxInvoiceFormat)
        Get
            ' Each read builds a new list from the query given to SetData; a null Page is passed
            ' as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of MarketStoreTaxInvoiceFormat)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As System.Nullable(Of Integer)

    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

End Class
