' Holds a query of empty container types together with the paging and display settings for an
' index view, and builds a paginated list from them when asked.
Imports Torvovia.Core.Helpers
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


Public Class EmptyContainerTypeIndexData

    Private _queryableItems As IQueryable(Of EmptyContainerType)
    ''' <summary>
    ''' Call SetData before reading PaginatedList, or the stored query is still Nothing when it is
    ''' passed to the list.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of EmptyContainerType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of EmptyContainerType)
        Get
            ' A new list is built on every read from the current values, and an unset Page is
            ' passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of EmptyContainerType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Private _page As Integer?
    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(value As Integer?)
            _page = value
        End Set
    End Property


    Private _pageSize As Integer
    Public Property PageSize() As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property

    Private _hideDeleted As Boolean
    ''' <summary>
    ''' The flag is only stored here, and this class applies no filter with it.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
End Class
