' Holds the state for a paged OrderVersionReason index: SetData supplies the query, Page and
' PageSize choose the slice, and reading PaginatedList builds a fresh paged list from them.
' HideDeleted holds a value shown as a "Hide Deleted" checkbox.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class OrderVersionReasonIndexData

    Private _queryableItems As IQueryable(Of OrderVersionReason)
    Private _page As Integer?
    Private _pageSize As Integer
    Private _hideDeleted As Boolean

    Public Sub SetData(ByVal queryableItems As IQueryable(Of OrderVersionReason))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of OrderVersionReason)
        Get
            ' A Nothing Page becomes 0 through GetValueOrDefault. SetData must run first, or the
            ' query field is still Nothing.
            Return New Torvovia.Core.Helpers.PaginatedList(Of OrderVersionReason)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?
        Get
            Return Me._page
        End Get
        Set(value As Integer?)
            Me._page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return Me._pageSize
        End Get
        Set(value As Integer)
            Me._pageSize = value
        End Set
    End Property

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
        Get
            Return Me._hideDeleted
        End Get
        Set(value As Boolean)
            Me._hideDeleted = value
        End Set
    End Property

End Class
