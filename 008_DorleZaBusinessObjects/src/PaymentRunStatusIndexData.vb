' Holds the state for a paged listing of PaymentRunStatus items. A caller supplies the query
' through SetData, sets Page and PageSize, and then reads PaginatedList, which builds a new
' wrapper over that query with the current page values each time it is read.
Imports DorleZa.Interfaces.Veldavo
Imports System.Web
Imports System.Linq
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PaymentRunStatusIndexData
    Private _queryableItems As IQueryable(Of PaymentRunStatus)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Public Sub SetData(queryableItems As IQueryable(Of PaymentRunStatus))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentRunStatus)
        Get
            ' A Nothing Page becomes 0 through GetValueOrDefault, and SetData must run first so
            ' the query is set.
            Return New PaginatedList(Of PaymentRunStatus)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' <summary>
    ''' Shown with the label "Hide Deleted" and rendered through the CheckBox UI hint.
    ''' </summary>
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
