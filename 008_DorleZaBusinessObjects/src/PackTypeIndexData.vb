' Holds the query, paging settings and filter values for a PackType list, and builds one page of
' results on demand. SetData must store the query before PaginatedList is read, because each read
' wraps that stored query.
Imports DorleZa.Models
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class PackTypeIndexData
    Private _queryableItems As IQueryable(Of PackType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _HideDeleted As Boolean
    Private _PackagingMaterialSetId As Integer

    Public Sub SetData(ByVal queryableItems As IQueryable(Of PackType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PackType)

        Get
            ' A new list is built on every read, so changes to Page or PageSize take effect on the
            ' next read; an unset Page is passed as 0.
            Return New PaginatedList(Of PackType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayName supplies the label and UIHint selects the CheckBox editor template when this
    ''' property is rendered in a view.
    ''' </summary>
    <DisplayName("Hide Deleted"), UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _HideDeleted
        End Get
        Set(ByVal value As Boolean)
            _HideDeleted = value
        End Set
    End Property

    <DisplayName("Packaging Material Set")>
    Public Property PackagingMaterialSetId As Integer
        Get
            Return _PackagingMaterialSetId
        End Get
        Set(ByVal value As Integer)
            _PackagingMaterialSetId = value
        End Set
    End Property

End Class
