''' <summary>
''' Holds paging state for a paged list of AppUserConnectionAction rows. SetData stores the query,
''' and every read of PaginatedList builds a new page from it, treating a Nothing Page as 0.
''' </summary>
Public Class AppUserConnectionActionIndexData

    Private _queryableItems As IQueryable(Of AppUserConnectionAction)

    Public Sub SetData(queryableItems As IQueryable(Of AppUserConnectionAction))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of AppUserConnectionAction)
        Get
            Return New Torvovia.Core.Helpers.PaginatedList(Of AppUserConnectionAction)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

  
End Class
