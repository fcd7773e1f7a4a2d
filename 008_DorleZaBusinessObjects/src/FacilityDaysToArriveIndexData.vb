' Holds the paging and filter values for an index listing of FacilityDaysToArrive records, and
' builds a page from a query supplied through SetData, which must be called before PaginatedList
' is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class FacilityDaysToArriveIndexData

    Private _queryableItems As IQueryable(Of FacilityDaysToArrive)

    Public Sub SetData(queryableItems As IQueryable(Of FacilityDaysToArrive))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of FacilityDaysToArrive)
        Get
            ' Builds a new PaginatedList on every read; a null Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of FacilityDaysToArrive)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Facility")>
    Public Property FacilityId As Integer

    <DisplayName("Port")>
    Public Property PortId As Integer

End Class
