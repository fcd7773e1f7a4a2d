' Holds the paging settings and filter choices for a listing of packrun invoice throughput lines,
' and pages a query handed in through SetData. SetData must run before PaginatedList is read,
' because the property builds a new PaginatedList from the stored query each time it is accessed.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunInvoiceThroughputLineIndexData
    Private _queryableItems As IQueryable(Of PackrunInvoiceThroughputLine)

#Region "Properties"

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackrunInvoiceThroughputLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunInvoiceThroughputLine)
        Get
            ' A Page with no value is passed as 0 by GetValueOrDefault. PageSize is passed through
            ' as it stands.
            Return New PaginatedList(Of PackrunInvoiceThroughputLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Packrun Invoice Period")>
    Public Property PackrunInvoicePeriodId As Integer
    <DisplayName("Packrun")>
    Public Property PackrunId As Integer
    <DisplayName("Product")>
    Public Property ProductId As Integer
    <DisplayName("Unit Of Measure")>
    Public Property UnitOfMeasureId As Integer
    <DisplayName("Packrun Charge Type")>
    Public Property PackrunChargeTypeId As Integer
#End Region


End Class
