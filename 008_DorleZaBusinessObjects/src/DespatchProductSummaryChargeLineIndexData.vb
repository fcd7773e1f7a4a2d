' Holds filter and paging values for a list of despatch product summary charge lines, and pages a
' query supplied through SetData whenever PaginatedList is read.
Imports DorleZa.Interfaces
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DespatchProductSummaryChargeLineIndexData

    Private _queryableItems As IQueryable(Of DespatchProductSummaryChargeLine)

    ''' <summary>
    ''' Only stores the query reference; paging happens later, in PaginatedList.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchProductSummaryChargeLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DespatchProductSummaryChargeLine)
        Get
            ' A new page object is built on each read; a null Page is passed as 0, and before
            ' SetData the query passed is Nothing.
            Return New PaginatedList(Of DespatchProductSummaryChargeLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer


    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Despatch Product Summary")>
    Public Property DespatchProductSummaryId As Long

    <DisplayName("Despatch Product Summary Charge Type")>
    Public Property DespatchProductSummaryChargeTypeId As Integer

    <DisplayName("Sundry Cost Type")>
    Public Property SundryCostTypeId As Integer
End Class
