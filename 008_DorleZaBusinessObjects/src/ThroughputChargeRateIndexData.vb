' Holds a query of throughput charge rates along with the paging and filter values bound to its
' display, and pages that query on request.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ThroughputChargeRateIndexData
    Private _queryableItems As IQueryable(Of ThroughputChargeRate)
    ''' <summary>
    ''' PaginatedList pages the query stored here, so this should be called before that property is
    ''' read.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of ThroughputChargeRate))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ThroughputChargeRate)
        Get
            ' A new PaginatedList is built on every read, and an unset Page becomes 0.
            Return New PaginatedList(Of ThroughputChargeRate)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Throughput Type")>
    Public Property ThroughputTypeId() As Integer

    <DisplayName("Variety")>
    Public Property VarietyId() As Integer

    <DisplayName("Grade")>
    Public Property GradeId() As Integer
End Class
