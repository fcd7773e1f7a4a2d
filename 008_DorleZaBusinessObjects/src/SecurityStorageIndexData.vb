' Holds a query of SecurityStorage items together with paging settings, and builds a PaginatedList
' from them each time one is asked for. SetData should run before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class SecurityStorageIndexData

    ''' <summary>
    ''' Assigned only through SetData, so it stays Nothing until then.
    ''' </summary>
    Private _queryableItems As IQueryable(Of SecurityStorage)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of SecurityStorage))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of SecurityStorage)
        Get
            ' Each read builds a new list, so changes to Page or PageSize show on the next read. A
            ' Page of Nothing is passed as 0 by GetValueOrDefault.
            Return New PaginatedList(Of SecurityStorage)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property


    Public Property Page As Integer?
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
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' UI code that reads these attributes shows the label "Hide Deleted" and uses the CheckBox
    ''' template.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(ByVal value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
