' Holds the settings for a paged list of ItemBrand records: a query supplied through SetData, a
' page number, a page size and a hide-deleted flag. Each read of PaginatedList builds a new
' PaginatedList from these values. SetData should be called before that read, or the query passed
' along is Nothing.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ItemBrandIndexData
    Private _queryableItems As IQueryable(Of ItemBrand)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of ItemBrand))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property [PaginatedList] As PaginatedList(Of ItemBrand)
        Get
            ' A null Page is passed as 0 by GetValueOrDefault. The query is passed as stored, so
            ' any filtering must already be applied to it.
            Return New PaginatedList(Of ItemBrand)(_queryableItems, Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property [Page] As System.Nullable(Of Integer)
        Get
            Return _page
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _page = value
        End Set
    End Property

    Public Property [PageSize] As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored here. No member of this class applies it to the query.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property [HideDeleted] As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
