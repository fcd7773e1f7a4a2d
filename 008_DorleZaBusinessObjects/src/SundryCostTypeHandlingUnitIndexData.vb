' Holds a query of sundry cost type handling units with paging and filter values, and turns them
' into a paginated list whenever asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SundryCostTypeHandlingUnitIndexData

    Private _queryableItems As IQueryable(Of SundryCostTypeHandlingUnit)

    ''' <summary>
    ''' Must be called before PaginatedList is read, since that property pages this stored query.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of SundryCostTypeHandlingUnit))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of SundryCostTypeHandlingUnit)
        Get
            ' Builds a new list on every read, and a null Page is passed as 0.
            Return New PaginatedList(Of SundryCostTypeHandlingUnit)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize() As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Sundry Cost Type")>
    Public Property SundryCostTypeId() As Integer

    <DisplayName("Handling Unit")>
    Public Property HandlingUnitId() As Integer

End Class
