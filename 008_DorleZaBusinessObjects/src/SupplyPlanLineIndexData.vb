' Carries paging settings and a set of display-labelled selection fields for supply plan lines,
' and turns a query handed in through SetData into one page of results. SetData has to be called
' before PaginatedList is read, because the property builds a new list from the stored query on
' each read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class SupplyPlanLineIndexData
    Private _queryableItems As IQueryable(Of SupplyPlanLine)

    Public Sub SetData(queryableItems As IQueryable(Of SupplyPlanLine))
        _queryableItems = queryableItems
    End Sub

#Region "Setup Attributes"

    Public ReadOnly Property PaginatedList As PaginatedList(Of SupplyPlanLine)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, so how page 0 is treated is left to
            ' PaginatedList.
            Return New PaginatedList(Of SupplyPlanLine)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

#End Region

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    ''' <summary>
    ''' These ids are plain Integers, so one that is never set reads as 0 rather than Nothing.
    ''' </summary>
    <DisplayName("Supply Plan")>
    Public Property SupplyPlanId As Integer

    <DisplayName("Programme")>
    Public Property ProgrammeId As Integer

    <DisplayName("Produce")>
    Public Property ProduceId As Integer

    <DisplayName("Variety")>
    Public Property VarietyId As Integer

    <DisplayName("Brand")>
    Public Property BrandId As Integer

    <DisplayName("Growing Method")>
    Public Property GrowingMethodId As Integer

    <DisplayName("Port")>
    Public Property PortId As Integer

    <DisplayName("Labelled Enum")>
    Public Property LabelledEnumId As Integer

    <DisplayName("Pack Type")>
    Public Property PackTypeId As Integer

    <DisplayName("Grade")>
    Public Property GradeId As Integer

    <DisplayName("Product Size")>
    Public Property ProductSizeId As Integer

End Class
