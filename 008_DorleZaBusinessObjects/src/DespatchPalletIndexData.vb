' Carries the state of a paged listing of despatch pallets: a query supplied through SetData plus
' page, page size and filter values set by property. Reading PaginatedList wraps that query with
' the current page and size, so SetData and the paging values must be set before it is read.
Imports System.ComponentModel
Imports Torvovia.Core.Helpers
Imports System.ComponentModel.DataAnnotations

Public Class DespatchPalletIndexData

    ''' <summary>
    ''' Stored as given and passed on untouched; HideDeleted, DespatchId and PalletId are never
    ''' applied to it here.
    ''' </summary>
    Private _queryableItems As IQueryable(Of DespatchPallet)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _despatchId As Integer
    Private _palletId As Integer

    Public Sub SetData(queryableItems As IQueryable(Of DespatchPallet))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DespatchPallet)
        Get
            ' A new list is built on every read, and a null Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of DespatchPallet)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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

    <DisplayName("Despatch")>
    Public Property DespatchId() As Integer
        Get
            Return _despatchId
        End Get
        Set(ByVal value As Integer)
            _despatchId = value
        End Set
    End Property

    <DisplayName("Pallet")>
    Public Property PalletId() As Integer
        Get
            Return _palletId
        End Get
        Set(ByVal value As Integer)
            _palletId = value
        End Set
    End Property

End Class
