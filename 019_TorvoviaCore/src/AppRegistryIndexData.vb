' Keeps the queryable AppRegistry rows handed to SetData and builds a new PaginatedList from them
' on every read, with Page falling back to 0 when unset.
#Region "imports"
Imports System.Linq
Imports Torvovia.Core.Helpers
#End Region


Partial Public Class AppRegistryIndexData
  Private _queryableItems As System.Linq.IQueryable(Of AppRegistry)

    Public Sub SetData(queryableItems As IQueryable(Of AppRegistry))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of AppRegistry)
        Get
            Return New PaginatedList(Of AppRegistry)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

End Class
