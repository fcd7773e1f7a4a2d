' Holds the filter and paging settings for a list of rework run labour units, along with a query
' given through SetData that PaginatedList pages on each read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers


Public Class ReworkRunLabourUnitsIndexData
    Private _queryableItems As IQueryable(Of ReworkRunLabourUnits)

    Public Sub SetData(queryableItems As IQueryable(Of ReworkRunLabourUnits))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ReworkRunLabourUnits)
        Get
            ' A new page is built on every read, and a missing Page is passed as 0, so SetData
            ' should be called before this property is read.
            Return New PaginatedList(Of ReworkRunLabourUnits)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Labour Role")>
    Public Property LabourRoleId As Integer

    <DisplayName("Rework Run")>
    Public Property ReworkRunId As Integer
End Class
