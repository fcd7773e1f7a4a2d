' Holds the filter and paging inputs for an index of marketer-to-customer-group links, and pages a
' query supplied through SetData on request.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class MarketerToCustomerGroupIndexData

#Region "Properties"

    Private _queryableItems As IQueryable(Of MarketerToCustomerGroup)
    ''' <summary>
    ''' Call this before reading PaginatedList, since that property pages whichever query was stored
    ''' here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of MarketerToCustomerGroup))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of MarketerToCustomerGroup)
        Get
            ' A new list is built on every read, and a null Page is passed as 0.
            Return New PaginatedList(Of MarketerToCustomerGroup)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Marketer")>
    Public Property MarketerId As Integer

    <DisplayName("Customer Group")>
    Public Property CustomerGroupId As Integer

#End Region


End Class
