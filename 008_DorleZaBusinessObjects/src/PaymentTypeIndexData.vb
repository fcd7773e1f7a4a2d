' Holds a queryable set of payment types with paging settings and a hide-deleted flag for an index
' view. SetData stores the query, and each read of PaginatedList wraps it in a new page built from
' Page and PageSize.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class PaymentTypeIndexData
    Private _queryableItems As IQueryable(Of PaymentType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean
    Public Sub New()
    End Sub
    Public Sub SetData(queryableItems As IQueryable(Of PaymentType))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, so Page Nothing with PageSize 20
            ' passes 0 and 20.
            Return New PaginatedList(Of PaymentType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' These attributes give the flag its label and ask for the template named CheckBox when an
    ''' editor is rendered.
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
