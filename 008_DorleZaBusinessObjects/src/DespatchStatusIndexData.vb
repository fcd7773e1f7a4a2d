' Holds a despatch status query plus paging and display options for an index view; SetData
' supplies the query, and each read of PaginatedList wraps it with the current Page and PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports DorleZa.Model.Despatch
Public Class DespatchStatusIndexData

    Private _queryableItems As IQueryable(Of DespatchStatus)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of DespatchStatus))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of DespatchStatus)
        Get
            ' A new list is built on every read, so SetData must be called first; an unset Page is
            ' passed as 0.
            Return (New PaginatedList(Of DespatchStatus)(_queryableItems, Page.GetValueOrDefault(), PageSize))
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

    ''' <summary>
    ''' These attributes set the label and the editor template used when this flag is rendered.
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

End Class
