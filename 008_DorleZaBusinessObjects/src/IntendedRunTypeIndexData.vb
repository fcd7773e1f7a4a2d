' Holds the inputs for a paged list of IntendedRunType items: a query handed in through SetData,
' plus a page number, a page size and a hide-deleted flag. PaginatedList builds a new page object
' from these on every read, so SetData should run first, since otherwise the query field is still
' Nothing.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class IntendedRunTypeIndexData


    Private _queryableItems As IQueryable(Of IntendedRunType)
    Private _page As Integer?

    Private _pageSize As Integer

    Private _hideDeleted As Boolean


    Sub SetData(ByVal queryableItems As IQueryable(Of IntendedRunType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of IntendedRunType)
        Get
            ' GetValueOrDefault passes a Page of Nothing as 0.
            Return New PaginatedList(Of IntendedRunType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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


    Public Property [PageSize] As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property [HideDeleted] As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
