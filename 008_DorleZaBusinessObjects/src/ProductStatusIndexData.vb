' Holds a ProductStatus query given through SetData and wraps it in a new PaginatedList on each
' read, using Page and PageSize; SetData should come before reading.
Imports Torvovia.Core.Helpers
Imports System.Linq

Public Class ProductStatusIndexData
    Private _queryableItems As IQueryable(Of ProductStatus)

    Public Sub SetData(queryableItems As IQueryable(Of ProductStatus))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of ProductStatus)
        Get
            ' A null Page is passed as 0.
            Return New PaginatedList(Of ProductStatus)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Int32)
    Public Property PageSize As Int32

End Class
