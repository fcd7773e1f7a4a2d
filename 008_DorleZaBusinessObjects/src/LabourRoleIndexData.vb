' Holds paging and filter settings for a list of labour roles and builds one page from a query
' supplied through SetData. SetData must be called before PaginatedList is read, because the page
' is built from the stored query.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class LabourRoleIndexData
    Private _queryableItems As IQueryable(Of LabourRole)
    ''' <summary>
    ''' Left unset, this stays Nothing, and PaginatedList then passes 0 as the page.
    ''' </summary>
    Private _page As Nullable(Of Integer)
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Private _labourPieceRateTypeId As Integer

    Public Sub New()
    End Sub
    ''' <summary>
    ''' The query is stored as given: HideDeleted and LabourPieceRateTypeId are never applied here,
    ''' so any filtering must already be in it.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of LabourRole))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of LabourRole)
        Get
            ' A new PaginatedList is built on each read, so changes to Page or PageSize show up on
            ' the next read.
            Return New PaginatedList(Of LabourRole)(_queryableItems, Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As Nullable(Of Integer))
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

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    <DisplayName("Labour Piece Rate Type")>
    Public Property LabourPieceRateTypeId As Integer
        Get
            Return _labourPieceRateTypeId
        End Get
        Set(value As Integer)
            _labourPieceRateTypeId = value
        End Set
    End Property
End Class
