' Holds a supplier module picker group query with paging and filter values, and builds a paginated
' list from them whenever PaginatedList is read.
Imports Torvovia.Core.Helpers

Public Class SupplierModulePickerGroupIndexData

    Dim _queryableItems As IQueryable(Of SupplierModulePickerGroup)
    Sub SetData(queryableItems As IQueryable(Of SupplierModulePickerGroup))
        _queryableItems = queryableItems
    End Sub
    ReadOnly Property PaginatedList As PaginatedList(Of SupplierModulePickerGroup)
        Get
            ' A new list is built on every read. A null Page is passed as 0 through
            ' GetValueOrDefault, and before SetData is called the query passed is Nothing.
            Return New PaginatedList(Of SupplierModulePickerGroup)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Property Page As Integer?
    Property PageSize As Integer

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Property HideDeleted As Boolean

    <System.ComponentModel.DisplayName("Supplier Module")>
    Property SupplierModuleId As Integer
    <System.ComponentModel.DisplayName("Picker Group")>
    Property PickerGroupId As Integer

End Class
