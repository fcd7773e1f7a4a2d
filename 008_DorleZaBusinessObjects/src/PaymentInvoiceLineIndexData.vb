' Holds the paging settings, labelled filter values and a stored query for a list of payment
' invoice lines, and builds one page of results on demand. SetData must run before PaginatedList
' is read, because that property wraps whatever query was stored last. The filter properties are
' only held here; this class never applies them to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentInvoiceLineIndexData

    Private _queryableItems As IQueryable(Of PaymentInvoiceLine)

    Public Sub SetData(queryableItems As IQueryable(Of PaymentInvoiceLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PaymentInvoiceLine)
        Get
            ' A null Page is passed as 0, and a new list is built on every read.
            Return New PaginatedList(Of PaymentInvoiceLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    ''' <summary>
    ''' The Id filters are plain Integers, so an unset filter holds 0, not Nothing.
    ''' </summary>
    <DisplayName("Payment Invoice")>
    Public Property PaymentInvoiceId As Integer

    <DisplayName("Variety")>
    Public Property VarietyId As Integer

    <DisplayName("Grade")>
    Public Property GradeId As Integer

    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId As Integer

    <DisplayName("Product")>
    Public Property ProductId As Integer

    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer

    <DisplayName("Batch")>
    Public Property BatchId As Integer

    <DisplayName("Planting")>
    Public Property PlantingId As Integer

    <DisplayName("Freight Charge Type")>
    Public Property FreightChargeTypeId As Integer

    <DisplayName("Pick Type")>
    Public Property PickTypeId As Integer

    <DisplayName("Despatch")>
    Public Property DespatchId As Integer

    <DisplayName("Subsidy")>
    Public Property SubsidyId As Integer

End Class
