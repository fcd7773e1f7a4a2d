' Holds a query of packaging material receipt statuses with paging and a hide-deleted flag for an
' index view. SetData must run before PaginatedList is read, because the property pages that
' stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PackagingMaterialReceiptStatusIndexData
    ''' <summary>
    ''' Supplied only through SetData and read by PaginatedList.
    ''' </summary>
    Dim _queryableItems As IQueryable(Of PackagingMaterialReceiptStatus)
    Dim _page As Integer?
    Dim _pageSize As Integer
    Dim _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of PackagingMaterialReceiptStatus))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PackagingMaterialReceiptStatus)
        Get
            ' A missing Page becomes 0 through GetValueOrDefault, and a new PaginatedList is built
            ' on every read.
            Return New PaginatedList(Of PackagingMaterialReceiptStatus)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' Gives views the label "Hide Deleted" and a checkbox editor hint.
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
