' Carries paging settings, levy, produce and hide-deleted values, and a LevyProduce query that
' PaginatedList wraps in a new page object on each read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class LevyProduceIndexData

    ''' <summary>
    ''' Stays Nothing until SetData is called, and PaginatedList passes it on unchanged.
    ''' </summary>
    Private _queryableItems As IQueryable(Of LevyProduce)
    ''' <summary>
    ''' Nullable so that a page can be left unset, in which case PaginatedList passes 0.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _levyId As Integer
    Private _produceId As Integer

    Public Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of LevyProduce))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of LevyProduce)
        Get
            ' A new list is built on every read, so SetData must run first. Example: with Page
            ' unset and PageSize 20, the arguments are page 0 and size 20.
            Return New PaginatedList(Of LevyProduce)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            _page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes supply the label text and a CheckBox template hint for UI rendering.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    <DisplayName("Levy")>
    Public Property LevyId As Integer
        Get
            Return _levyId
        End Get
        Set(ByVal value As Integer)
            _levyId = value
        End Set
    End Property

    <DisplayName("Produce")>
    Public Property ProduceId As Integer
        Get
            Return _produceId
        End Get
        Set(ByVal value As Integer)
            _produceId = value
        End Set
    End Property

End Class
