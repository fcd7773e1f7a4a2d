' Holds the filter and paging choices of a charge type index view along with the query whose
' results are paged. SetData must supply the query before PaginatedList is read, since that
' property builds a fresh page from the stored query on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackrunChargeTypeIndexData

    Private _queryableItems As IQueryable(Of PackrunChargeType)

    Public Sub New()

    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of PackrunChargeType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackrunChargeType)
        Get
            ' A null Page is passed on as 0 through GetValueOrDefault; PageSize is passed as set.
            Return New PaginatedList(Of PackrunChargeType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Throughput Type")>
    Public Property ThroughputTypeId As Integer

    <DisplayName("Charge Basis")>
    Public Property ChargeBasisId As Integer

    <DisplayName("Unit Of Measure")>
    Public Property UnitOfMeasureId As Integer

    <DisplayName("Packrun Processing Type")>
    Public Property PackrunProcessingTypeId As Integer
End Class
