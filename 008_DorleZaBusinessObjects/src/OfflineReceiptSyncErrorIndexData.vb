' Holds the paging settings and form options for a list of offline receipt sync errors. It turns
' the query handed to SetData into one page of results.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class OfflineReceiptSyncErrorIndexData

    Private _queryableItems As IQueryable(Of OfflineReceiptSyncError)


    Public Sub SetData(queryableItems As IQueryable(Of OfflineReceiptSyncError))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of OfflineReceiptSyncError)
        Get
            ' A new page object is built on every read, from the query last passed to SetData; a
            ' Page of Nothing is passed as 0.
            Return New PaginatedList(Of OfflineReceiptSyncError)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Private _page As Integer?

    Public Property Page() As Integer?
        Get
            Return Me._page
        End Get
        Set(value As Integer?)
            Me._page = value
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 until it is set.
    ''' </summary>
    Private _pageSize As Integer

    Public Property PageSize() As Integer
        Get
            Return Me._pageSize
        End Get
        Set(value As Integer)
            Me._pageSize = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes give the form label and a checkbox editor.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean

    <DisplayName("Offline Receipt Sync Staging")>
    Public Property OfflineReceiptSyncStagingId() As Integer

End Class
