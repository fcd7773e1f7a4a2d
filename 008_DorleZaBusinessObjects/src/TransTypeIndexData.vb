' Stores a TransType query from SetData plus paging settings, and builds a fresh PaginatedList
' from them on every read.
Imports Torvovia.Core.Helpers

Public Class TransTypeIndexData
    Dim _queryableItems As IQueryable(Of TransType)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of TransType))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of TransType)
        Get
            ' An unset Page is passed as 0; without a prior SetData call, Nothing is passed as the
            ' source.
            Return New PaginatedList(Of TransType)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer
End Class
