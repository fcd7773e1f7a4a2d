' Holds paging and filter settings for a list of PrinterType items and builds a paginated view
' from a query stored earlier. SetData must run before PaginatedList is read, because that
' property pages whatever query is stored at the time. HideDeleted is only kept and shown as a
' checkbox; nothing here applies it to the query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PrinterTypeIndexData
    Private _queryableItems As IQueryable(Of PrinterType)

    ''' <summary>
    ''' Nothing means no page was given; PaginatedList reads it as 0.
    ''' </summary>
    Private _page As Nullable(Of Integer)

    Private _pageSize As Integer

    Private _hideDeleted As Boolean
    Public Sub SetData(queryableItems As IQueryable(Of PrinterType))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of PrinterType)
        Get
            ' A new list is built on each read, so any change to Page or PageSize shows up on the
            ' next read.
            Return New PaginatedList(Of PrinterType)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page() As Nullable(Of Integer)
        Get
            Return Me._page
        End Get
        Set(value As Nullable(Of Integer))
            Me._page = value
        End Set
    End Property

    Public Property PageSize() As Integer
        Get
            Return Me._pageSize
        End Get
        Set(value As Integer)
            Me._pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property
End Class
