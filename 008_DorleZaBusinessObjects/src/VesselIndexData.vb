' Holds a vessel query plus paging settings and a hide-deleted flag for an index view, and builds
' a page of results from the query last passed to SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class VesselIndexData

    Private _queryableItems As IQueryable(Of Vessel)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Call this before reading PaginatedList; otherwise the list is built from Nothing.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of Vessel))

        _queryableItems = queryableItems

    End Sub

    ''' <summary>
    ''' A new list is built on each read; a Nothing Page becomes 0, so Page Nothing with PageSize 10
    ''' passes (query, 0, 10).
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of Vessel)
        Get
            Return New PaginatedList(Of Vessel)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
            Me._page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(ByVal value As Integer)
            Me._pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes set the label and the checkbox editor template used when the UI renders
    ''' this property.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

End Class
