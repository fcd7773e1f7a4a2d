' Holds the filter and paging values for a production plan index view, and wraps the query given
' to SetData into a paginated list.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ProductionPlanIndexData
    Private _queryableItems As IQueryable(Of ProductionPlan)

    Public Sub SetData(queryableItems As IQueryable(Of ProductionPlan))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductionPlan)
        Get
            ' Builds a new list from the stored query on every read, so it reflects the current
            ' Page and PageSize. A missing Page is passed as 0.
            Return New PaginatedList(Of ProductionPlan)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    ''' <summary>
    ''' The DisplayName values supply the labels shown for these filter fields.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")> Public Property HideDeleted As Boolean
    <DisplayName("Packing Date")> Public Property PackingDate As DateTime
    <DisplayName("Variety")> Public Property VarietyId As Integer
    <DisplayName("Facility")> Public Property FacilityId As Integer
    <DisplayName("Produce")> Public Property ProduceId As Integer
    <DisplayName("Packrun Type")> Public Property PackrunTypeId As Integer
End Class
