' Holds paging state and an app user filter for a paged list of AppUserConnection rows.
' PaginatedList builds a new page from the query stored by SetData on each read, using Page 0 when
' Page is Nothing.
Imports System.ComponentModel

Public Class AppUserConnectionIndexData

    Private _queryableItems As IQueryable(Of AppUserConnection)

    Public Sub SetData(queryableItems As IQueryable(Of AppUserConnection))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of AppUserConnection)
        Get
            Return New Torvovia.Core.Helpers.PaginatedList(Of AppUserConnection)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("App User")>
    Public Property AppUserID As Integer
   
End Class
