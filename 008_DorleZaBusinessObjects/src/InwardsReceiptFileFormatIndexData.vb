' Holds the state for a paged listing of InwardsReceiptFileFormat items: a query set through
' SetData, a nullable page number, a page size and a hide-deleted flag. PaginatedList combines the
' stored query with the current Page and PageSize each time it is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InwardsReceiptFileFormatIndexData

    'Vars
    Private _queryableItems As IQueryable(Of InwardsReceiptFileFormat)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    'Methods
    Public Sub SetData(queryableItems As IQueryable(Of InwardsReceiptFileFormat))
        ' The query is stored as given; any later read of PaginatedList pages this query.
        Me._queryableItems = queryableItems
    End Sub

    'Properties
    Public ReadOnly Property PaginatedList() As PaginatedList(Of InwardsReceiptFileFormat)
        Get
            ' A new list is built on every read; a Nothing Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of InwardsReceiptFileFormat)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property
    Public Property Page() As Integer?
        Get
            Return Me._page
        End Get
        Set(value As Integer?)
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
    ''' <summary>
    ''' DisplayName supplies the label "Hide Deleted", and UIHint asks for the CheckBox editor
    ''' template.
    ''' </summary>
    <DisplayName("Hide Deleted")> <UIHint("CheckBox")> Public Property HideDeleted() As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

End Class
