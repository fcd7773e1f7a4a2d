' Holds a DespatchSundryCost query together with paging and filter values for an index view.
' SetData stores the query, and PaginatedList later pages it using Page and PageSize, so SetData
' must come before any read of PaginatedList.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DespatchSundryCostIndexData

    Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchSundryCost))
        _queryableItems = queryableItems
    End Sub

    Private _queryableItems As IQueryable(Of DespatchSundryCost)

    Public ReadOnly Property PaginatedList() As PaginatedList(Of DespatchSundryCost)
        Get
            ' Built anew on every read from the current Page and PageSize; a Page of Nothing is
            ' passed as 0.
            Return New PaginatedList(Of DespatchSundryCost)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set

    End Property

    ''' <summary>
    ''' PageSize stays 0 until it is set.
    ''' </summary>
    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Despatch")>
    Public Property DespatchId As Integer

    <DisplayName("Operational Cost Type")>
    Public Property SundryCostTypeId As Integer

    <DisplayName("Vendor")>
    Public Property VendorId As Integer

End Class
