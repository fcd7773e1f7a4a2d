' Holds the state for an index listing of ReworkPackrunTemplateVariety records: a query handed in
' through SetData, paging settings, a hide-deleted flag and two filter ids. PaginatedList pages
' whatever query SetData last stored, using the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class ReworkPackrunTemplateVarietyIndexData
    ''' <summary>
    ''' The query is kept as given; this class applies none of the filter properties to it.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ReworkPackrunTemplateVariety)
    ''' <summary>
    ''' Nullable, so an unset page number stays Nothing until read.
    ''' </summary>
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Private _reworkPackrunTemplateId As Integer
    Private _varietyId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ReworkPackrunTemplateVariety))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of ReworkPackrunTemplateVariety)
        Get
            ' A new list is built on each read; Page Nothing becomes 0, so with PageSize 10 it
            ' passes (query, 0, 10).
            Return New PaginatedList(Of ReworkPackrunTemplateVariety)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property
    Public Property PageSize() As Integer 'specify that page size cannot be null.
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property
    <DisplayName("Hide Deleted")> _
    <UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

    ''' <summary>
    ''' Unset, this id stays 0.
    ''' </summary>
    <DisplayName("Rework Packrun Template")> _
    Public Property ReworkPackrunTemplateId() As Integer
        Get
            Return _reworkPackrunTemplateId
        End Get
        Set(ByVal value As Integer)
            _reworkPackrunTemplateId = value
        End Set
    End Property

    <DisplayName("Variety")> _
    Public Property VarietyId() As Integer
        Get
            Return _varietyId
        End Get
        Set(ByVal value As Integer)
            _varietyId = value
        End Set
    End Property
End Class
