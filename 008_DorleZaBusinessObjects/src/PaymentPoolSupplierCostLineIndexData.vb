' Holds the filter choices and paging settings for a list of payment pool supplier cost lines,
' along with a query that PaginatedList pages.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentPoolSupplierCostLineIndexData
    Private _queryableItems As IQueryable(Of PaymentPoolSupplierCostLine)

    ''' <summary>
    ''' Call this before reading PaginatedList, because that property passes the stored query
    ''' straight into a new list.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentPoolSupplierCostLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PaymentPoolSupplierCostLine)
        Get
            ' Each read builds a fresh list. A Nothing Page becomes 0 through GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PaymentPoolSupplierCostLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    ''' <summary>
    ''' None of these filter values are applied to the stored query in this class.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")> Public Property HideDeleted As Boolean
    <DisplayName("Payment Pool")> Public Property PaymentPoolId As Integer
    <DisplayName("Cost Type")> Public Property CostTypeId As Integer
    <DisplayName("Variety")> Public Property VarietyId As Integer
    <DisplayName("Supplier")> Public Property SupplierId As Integer
    <DisplayName("Grade")> Public Property GradeId As Integer
    <DisplayName("Handling Unit")> Public Property HandlingUnitId As Integer
End Class
