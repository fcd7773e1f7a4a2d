' Holds paging state and an audit action filter for a paged list of AppObjectAuditActionToRecord
' rows. SetData stores the query, and each read of PaginatedList builds a new page from it with
' PageSize and Page, taking Page as 0 when it is Nothing.
Imports System.ComponentModel

Public Class AppObjectAuditActionToRecordIndexData

    Private _queryableItems As IQueryable(Of AppObjectAuditActionToRecord)

    Public Sub SetData(queryableItems As IQueryable(Of AppObjectAuditActionToRecord))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of AppObjectAuditActionToRecord)
        Get
            Return New Torvovia.Core.Helpers.PaginatedList(Of AppObjectAuditActionToRecord)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer


    <DisplayName("Audit Action")>
    Public Property AuditActionId As Integer

End Class
