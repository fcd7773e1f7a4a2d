' Holds the state of a paged listing of distinguishing marks. A caller hands in a query through
' SetData and sets Page and PageSize; reading PaginatedList then wraps that query with those
' values. HideDeleted carries a checkbox value with a display label.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DistinguishingMarkIndexData
    Private _queryableItems As IQueryable(Of DistinguishingMark)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList, which passes the stored query on as given.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of DistinguishingMark))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DistinguishingMark)
        Get
            ' Builds a new list on every read. A Page of Nothing is passed as 0, so with Page
            ' unset and PageSize 10 the call gets (query, 0, 10).
            Return New PaginatedList(Of DistinguishingMark)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return Me._page
        End Get
        Set(ByVal value As Integer?)
            Me._page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return Me._pageSize
        End Get
        Set(ByVal value As Integer)
            Me._pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(ByVal value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property
End Class
