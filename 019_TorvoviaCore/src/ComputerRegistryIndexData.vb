' Holds a query of ComputerRegistry rows together with page settings and turns them into a paged
' list. SetData must be called before PaginatedList is read.
Imports Torvovia.Core.Helpers

Partial Public Class ComputerRegistryIndexData
  Private _queryableItems As System.Linq.IQueryable(Of ComputerRegistry)

    Public Sub SetData(queryableItems As IQueryable(Of ComputerRegistry))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ComputerRegistry)
        Get
            ' Builds a new list on every read, and a null Page becomes 0 through
            ' GetValueOrDefault.
            Return New PaginatedList(Of ComputerRegistry)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property


    Private _Page As Integer?
    Private _PageSize As Integer


    Public Property Page As Integer?
        Get
            Return _Page
        End Get
        Set(value As Integer?)
            _Page = value
        End Set
    End Property

    Public Property PageSize As Integer
        Get
            Return _PageSize
        End Get
        Set(value As Integer)
            _PageSize = value
        End Set
    End Property
End Class
