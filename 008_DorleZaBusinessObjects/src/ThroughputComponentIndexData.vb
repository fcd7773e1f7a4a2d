' Holds the inputs for one page of a ThroughputComponent index: a query supplied through SetData,
' a nullable page number, a page size and a hide-deleted flag; PaginatedList combines the query,
' page and size each time it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Linq.SqlClient
Imports DorleZa.Interfaces
Imports Torvovia.Core.Helpers
Imports Torvovia.Interfaces

Public Class ThroughputComponentIndexData

    ''' <summary>
    ''' Remains Nothing until SetData is called, and PaginatedList passes it on unchanged.
    ''' </summary>
    Private _queryableItems As IQueryable(Of ThroughputComponent)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(queryableItems As IQueryable(Of ThroughputComponent))
        _queryableItems = queryableItems
    End Sub


    Public ReadOnly Property PaginatedList As PaginatedList(Of ThroughputComponent)
        Get
            ' A new list is built on every read, and an unset Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of ThroughputComponent)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page() As Integer?
        Get
            Return _page
        End Get
        Set(ByVal value As Integer?)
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
    ''' DisplayName gives the label and UIHint names the CheckBox template used when the flag is
    ''' rendered in a form.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return _hideDeleted
        End Get
        Set(value As Boolean)
            _hideDeleted = value
        End Set
    End Property

End Class
