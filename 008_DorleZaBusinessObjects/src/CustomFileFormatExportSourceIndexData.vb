' Holds a query of export sources along with paging settings and a hide-deleted flag; call SetData
' before reading PaginatedList, which wraps the stored query in a new list on every read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class CustomFileFormatExportSourceIndexData


    Private _queryableItems As IQueryable(Of CustomFileFormatExportSource)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of CustomFileFormatExportSource))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of CustomFileFormatExportSource)
        Get
            ' A Page with no value is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of CustomFileFormatExportSource)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
