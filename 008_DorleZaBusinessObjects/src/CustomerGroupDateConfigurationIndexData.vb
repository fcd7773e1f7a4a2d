' Keeps a query of customer group date configurations along with paging and filter values, and
' turns them into one page of results on demand. SetData must supply the query before
' PaginatedList is read.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers

Public Class CustomerGroupDateConfigurationIndexData
    Private _queryableItems As IQueryable(Of CustomerGroupDateConfiguration)

    Public Sub SetData(queryableItems As IQueryable(Of CustomerGroupDateConfiguration))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CustomerGroupDateConfiguration)
        Get
            ' A new page is built on every read. A null Page is passed as 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of CustomerGroupDateConfiguration)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DataAnnotations.UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted As Boolean

#Region " Display Properties Only "

    ''' <summary>
    ''' Within this class, none of these ids filter the stored query.
    ''' </summary>
    <DisplayName("Customer Group")>
    Public Property CustomerGroupId As Integer

    <DisplayName("Produce")>
    Public Property ProduceId As Integer

    <DisplayName("Date Type")>
    Public Property DateTypeId As Integer

#End Region
End Class
