' Holds paging settings and a hide-deleted flag for a pallet status list, and builds a paged list
' from a query handed in beforehand through SetData.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Public Class PalletStatusIndexData

    Private _queryableItems As IQueryable(Of PalletStatus)
    Private _page As Integer?
    Private _pageSize As Integer

    Private _hideDeleted As Boolean

    ''' <summary>
    ''' SetData must run before PaginatedList is read, or the list is given Nothing as its query.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of PalletStatus))
        _queryableItems = queryableItems
    End Sub


    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PalletStatus)
        Get
            ' A new list is built on each read, and an unset Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PalletStatus)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    ''' These attributes give the flag its on-screen label and ask for a checkbox editor.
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
