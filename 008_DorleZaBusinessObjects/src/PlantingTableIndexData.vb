' Holds paging settings and filter flags with display metadata, and wraps a stored query in a
' paginated list, so SetData must be called before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PlantingTableIndexData
    Private _queryableItems As IQueryable(Of PlantingTable)
    Public Sub SetData(queryableItems As IQueryable(Of PlantingTable))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As Torvovia.core.Helpers.PaginatedList(Of PlantingTable)
        Get
            ' A null Page becomes 0 through GetValueOrDefault, and each read constructs a new list
            ' from the current query.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PlantingTable)(_queryableItems, Page.GetValueOrDefault, PageSize)

        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Supplier Module")>
    Public Property SupplierModuleId As Integer

End Class
