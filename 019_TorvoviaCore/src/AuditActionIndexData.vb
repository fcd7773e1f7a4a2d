' Holds paging state and a Hide Deleted checkbox filter for a paged AuditAction list. Every read
' of PaginatedList pages the query stored by SetData again, using PageSize and Page, which is 0
' when Nothing.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class AuditActionIndexData

    Private _queryableItems As IQueryable(Of AuditAction)

    Public Sub SetData(queryableItems As IQueryable(Of AuditAction))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of AuditAction)
        Get
            Return New Torvovia.Core.Helpers.PaginatedList(Of AuditAction)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
