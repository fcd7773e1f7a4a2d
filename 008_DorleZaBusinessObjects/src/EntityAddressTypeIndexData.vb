' Holds the inputs for one paged listing of EntityAddressType items. SetData stores the query,
' Page and PageSize pick the slice, and PaginatedList combines them each time it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class EntityAddressTypeIndexData
    Private _queryableItems As IQueryable(Of EntityAddressType)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of EntityAddressType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of EntityAddressType)
        Get
            ' A new list is built on every read from the query SetData last stored. A null Page is
            ' passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of EntityAddressType)(_queryableItems, Page.GetValueOrDefault, PageSize)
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
    ''' The label and checkbox editor hint are used when a UI renders this property.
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
