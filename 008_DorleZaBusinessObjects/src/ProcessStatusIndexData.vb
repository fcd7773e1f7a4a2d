' Holds the inputs for a paged list of ProcessStatus items. A caller supplies the query through
' SetData and sets Page and PageSize, and PaginatedList builds a fresh page from them each time it
' is read. HideDeleted is carried as a checkbox-shown flag that this paging does not read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class ProcessStatusIndexData
    Private _queryableItems As IQueryable(Of ProcessStatus)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    ''' <summary>
    ''' Only the query is stored, so paging is applied to it later, when PaginatedList is read.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of ProcessStatus))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of ProcessStatus)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault. If SetData was never called,
            ' the query passed is Nothing.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ProcessStatus)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted"), UIHint("CheckBox")> _
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
