' Holds a queryable set of service invoice statuses along with paging and hide-deleted settings,
' and wraps them in a paginated list when asked.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Core.Helpers

Public Class ServiceInvoiceStatusIndexData
    Private _queryableItems As IQueryable(Of ServiceInvoiceStatus)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of ServiceInvoiceStatus))
        _queryableItems = queryableItems
    End Sub
    ''' <summary>
    ''' Builds a new list from the current fields on every read, so SetData, Page and PageSize
    ''' should be set before reading it.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of ServiceInvoiceStatus)
        Get
            ' A null Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of ServiceInvoiceStatus)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
        Set(ByVal value As Integer)
            _pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes give a display label and a checkbox editor hint; this class never reads the
    ''' flag itself.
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
