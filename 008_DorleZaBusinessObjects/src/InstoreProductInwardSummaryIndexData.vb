' Carries the paging settings and filter values for a list of in-store product inward summaries,
' and turns a caller-supplied query into one page. SetData must run before PaginatedList is read,
' or the page is built from an unset query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InstoreProductInwardSummaryIndexData

    Private _queryableItems As IQueryable(Of InstoreProductInwardSummary)
    Private _page As Integer?
    Private _pageSize As Integer

    ''' <summary>
    ''' Only the query reference is stored; nothing is fetched here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of InstoreProductInwardSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of InstoreProductInwardSummary)
        Get
            ' A new list is built on every read, and a null Page is passed as 0.
            Return New PaginatedList(Of InstoreProductInwardSummary)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' The DisplayName labels and the CheckBox UIHint shape how these filter fields appear in
    ''' forms.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer

    <DisplayName("Product")>
    Public Property ProductId As Integer

    <DisplayName("Batch")>
    Public Property BatchId As Integer

    <DisplayName("Pick Type")>
    Public Property PickTypeId As Integer

End Class
