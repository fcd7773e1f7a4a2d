' Holds the filter and paging choices for a list of product issues, and turns a query handed in
' through SetData into a page of results. SetData has to be called before PaginatedList is read,
' so that the stored query is set.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ProductIssueIndexData

    Private _queryableItems As IQueryable(Of ProductIssue)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductIssue))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ProductIssue)
        Get
            ' A missing Page is passed on as 0, and a new list is built from the stored query on
            ' each read.
            Return New PaginatedList(Of ProductIssue)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer

    <DisplayName("Supplier Module")>
    Public Property SupplierModuleId As Integer

    <DisplayName("Planting")>
    Public Property PlantingId As Integer

    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer

    <DisplayName("Type")>
    Public Property ProductIssueTypeId As Integer

End Class
