' Holds the paging and filter settings for an index of printer label type maps, and builds a
' paginated list from a query passed in through SetData. Call SetData before reading
' PaginatedList, because the list is built from the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class PrinterLabelTypeMapIndexData
    Private _queryableItems As IQueryable(Of PrinterLabelTypeMap)
    Public Sub SetData(queryableItems As IQueryable(Of PrinterLabelTypeMap))
        Me._queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of PrinterLabelTypeMap)
        Get
            ' A new list is built on every read, and a null Page is passed as 0 through
            ' GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of PrinterLabelTypeMap)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property
    Public Property Page As System.Nullable(Of Integer)
    Public Property PageSize As Int32
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Label Type")>
    Public Property LabelTypeId As Integer
End Class
