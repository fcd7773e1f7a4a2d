' Holds the filter choices and paging state for a list of production plan request lines, and turns
' a query given beforehand into one page of results. SetData must be called before PaginatedList
' is read, because each read builds a new page object from the stored query and the current Page
' and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Core.Helpers

Public Class ProductionPlanRequestLineIndexData

    Public Sub SetData(queryableItems As IQueryable(Of ProductionPlanRequestLine))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductionPlanRequestLine)
        Get
            ' Built again on every read, so changes to Page or PageSize show up on the next read;
            ' a Page with no value is passed as 0.
            Return New PaginatedList(Of ProductionPlanRequestLine)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Private _queryableItems As IQueryable(Of ProductionPlanRequestLine)


    Public Property Page As Integer?
    Public Property PageSize As Integer


    ''' <summary>
    ''' The DisplayName attributes give the labels shown for each filter, and UIHint asks for the
    ''' CheckBox editor template.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Production Plan")>
    Public Property ProductionPlanId As Integer

    <DisplayName("Supplier")>
    Public Property SupplierId As Integer

    <DisplayName("Supplier Module")>
    Public Property SupplierModuleId As Integer

    <DisplayName("Planting")>
    Public Property PlantingId As Integer

    <DisplayName("Batch")>
    Public Property BatchId As Integer

    <DisplayName("Product")>
    Public Property ProductId As Integer

    <DisplayName("Produce")>
    Public Property ProduceId As Integer

    <DisplayName("Variety")>
    Public Property VarietyId As Integer

    <DisplayName("Grade")>
    Public Property GradeId As Integer

    <DisplayName("Product Size")>
    Public Property ProductSizeId As Integer


    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId As Integer

    <DisplayName("Brand")>
    Public Property BrandId As Integer

End Class
