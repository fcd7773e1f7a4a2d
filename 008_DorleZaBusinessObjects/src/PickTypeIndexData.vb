' Holds paging and filter settings for a list of PickType records, and builds one page of them on
' request from a query passed in beforehand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PickTypeIndexData

    Private _queryableItems As IQueryable(Of PickType)

    ''' <summary>
    ''' Call this before reading PaginatedList, which uses the stored query.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PickType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of PickType)
        Get
            ' Builds a new PaginatedList on every read, passing 0 as the page when Page is
            ' Nothing.
            Return New PaginatedList(Of PickType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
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
    Private _page As Integer?

    Public Property PageSize As Integer
        Get
            Return _pageSize
        End Get
        Set(value As Integer)
            _pageSize = value
        End Set
    End Property
    Private _pageSize As Integer

    ''' <summary>
    ''' This class only stores the flag and never applies it to the stored query.
    ''' </summary>
    <UIHint("CheckBox")>
    <DisplayName("Hide Deleted")>
    Public Property HideDeleted() As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property
    Private _hideDeleted As Boolean

End Class
