' Holds the inputs for a paged list of despatch documents: a query passed in through SetData, plus
' a page number, a page size and a hide-deleted flag. Reading PaginatedList builds a new list from
' the stored query and the current page settings every time, so SetData and the page values must
' be set before it is read.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


Public Class DespatchDocumentIndexData

    Private _queryableItems As IQueryable(Of DespatchDocument)

    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()

    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of DespatchDocument))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DespatchDocument)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. For example, Page Nothing with
            ' PageSize 20 passes 0 and 20.
            Return New PaginatedList(Of DespatchDocument)( _
                _queryableItems, _
                Page.GetValueOrDefault(), PageSize)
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
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
