' Holds the query for an index view of OfflineReceiptErrorAction items together with its paging
' and hide-deleted settings, and builds a paginated list from them when asked. PaginatedList uses
' whatever query SetData last stored and the current Page and PageSize values.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports System.Web

Public Class OfflineReceiptErrorActionIndexData

    Private _queryableItems As IQueryable(Of OfflineReceiptErrorAction)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub New()
    End Sub

    Public Sub SetData(queryableItems As IQueryable(Of OfflineReceiptErrorAction))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of OfflineReceiptErrorAction)
        Get
            ' A new list is built on every read of this property, and a Page of Nothing is passed
            ' as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of OfflineReceiptErrorAction)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Set(value As Integer?)
            _page = value
        End Set
        Get
            Return _page
        End Get
    End Property

    Public Property PageSize As Integer
        Set(value As Integer)
            _pageSize = value
        End Set
        Get
            Return _pageSize
        End Get
    End Property

    ''' <summary>
    ''' This flag is only stored here and is not applied to the query that PaginatedList pages.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Set(value As Boolean)
            _hideDeleted = value
        End Set
        Get
            Return _hideDeleted
        End Get
    End Property
End Class
