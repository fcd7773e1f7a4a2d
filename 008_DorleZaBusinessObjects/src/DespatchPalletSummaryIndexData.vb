' Holds the paging settings and filter values for an index of despatch pallet summaries, together
' with a query supplied from outside through SetData. Reading PaginatedList builds a page from
' that query using the current Page and PageSize, so SetData and the paging values must be set
' before it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DespatchPalletSummaryIndexData
    Private _queryableItems As IQueryable(Of DespatchPalletSummary)
    ''' <summary>
    ''' Nullable, so an unset page can be told apart from a chosen one.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _despatchId As Integer
    Private _palletTypeId As Integer
    Private _creditNoteId As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Only the query reference is stored, and no items are fetched here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of DespatchPalletSummary))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of DespatchPalletSummary)
        Get
            ' A new page object is built on every read. A Page of Nothing is passed on as 0.
            Return New PaginatedList(Of DespatchPalletSummary)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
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
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These standard data annotations give a label and an editor hint for display.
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

    ''' <summary>
    ''' The Integer ids default to 0 when never set. Nothing in this class applies them, or
    ''' HideDeleted, to the stored query.
    ''' </summary>
    <DisplayName("Despatch")>
    Public Property DespatchId() As Integer
        Get
            Return _despatchId
        End Get
        Set(ByVal value As Integer)
            _despatchId = value
        End Set
    End Property

    <DisplayName("Pallet Type")>
    Public Property PalletTypeId() As Integer
        Get
            Return _palletTypeId
        End Get
        Set(ByVal value As Integer)
            _palletTypeId = value
        End Set
    End Property

    <DisplayName("Credit Note")>
    Public Property CreditNoteId() As Integer
        Get
            Return _creditNoteId
        End Get
        Set(ByVal value As Integer)
            _creditNoteId = value
        End Set
    End Property
End Class
