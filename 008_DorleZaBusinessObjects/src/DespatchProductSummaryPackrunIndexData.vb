' Holds paging and filter values for a list of despatch product summary packruns, with the query
' handed in through SetData. PaginatedList pages that query by Page and PageSize, so SetData must
' come first.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class DespatchProductSummaryPackrunIndexData

    Private _queryableItems As IQueryable(Of DespatchProductSummaryPackrun)
    Private _page As System.Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _despatchProductSummaryId As Long
    Private _packrunId As Integer

    ''' <summary>
    ''' Keeps the query reference as given; the query is not run here.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of DespatchProductSummaryPackrun))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of DespatchProductSummaryPackrun)
        Get
            ' Builds a new list on each read; an unset Page becomes 0, so Page Nothing with
            ' PageSize 10 passes 0 and 10.
            Return New PaginatedList(Of DespatchProductSummaryPackrun)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Nullable, so a missing page stays Nothing until PaginatedList turns it into 0.
    ''' </summary>
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName and UIHint set the label and checkbox editor for this flag.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property


    <DisplayName("Despatch Product Summary")>
    Public Property DespatchProductSummaryId() As Long
        Get
            Return _despatchProductSummaryId
        End Get
        Set(ByVal value As Long)
            _despatchProductSummaryId = value
        End Set
    End Property


    <DisplayName("Packrun")>
    Public Property PackrunId() As Integer
        Get
            Return _packrunId
        End Get
        Set(ByVal value As Integer)
            _packrunId = value
        End Set
    End Property


End Class
