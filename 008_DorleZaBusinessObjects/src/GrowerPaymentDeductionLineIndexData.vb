' Holds the filter and paging values for a grower payment deduction line list, and turns the query
' passed to SetData into one page of results.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class GrowerPaymentDeductionLineIndexData

    ' for linq to sql query
    Private _queryableItems As IQueryable(Of GrowerPaymentDeductionLine)

    Public Sub SetData(queryableItems As IQueryable(Of GrowerPaymentDeductionLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of GrowerPaymentDeductionLine)
        Get
            ' Builds a new page on each read from the query stored by SetData, so SetData must be
            ' called first; a null Page is passed as 0.
            Return New PaginatedList(Of GrowerPaymentDeductionLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    ' for paging
    Public Property Page As Integer?
    Public Property PageSize As Integer

    ' for filters
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    ''' <summary>
    ''' The filter ids are non-nullable Integers, so an unset filter reads as 0.
    ''' </summary>
    <DisplayName("Grower Payment")>
    Public Property GrowerPaymentId As Integer

    <DisplayName("Deduction Type")>
    Public Property DeductionTypeId As Integer

    <DisplayName("Product")>
    Public Property ProductId As Integer

End Class
