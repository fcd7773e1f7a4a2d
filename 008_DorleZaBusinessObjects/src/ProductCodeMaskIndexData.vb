' Holds the filter and paging values for a list of product code masks. SetData must store the
' query before PaginatedList is read, because each read builds a new page from that stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models

Public Class ProductCodeMaskIndexData

    Private _queryableItems As IQueryable(Of ProductCodeMask)

    Public Sub New()

    End Sub
    Public Sub SetData(queryableItems As IQueryable(Of ProductCodeMask))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ProductCodeMask)
        Get
            ' A Page with no value is passed as 0 through GetValueOrDefault.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ProductCodeMask)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Product Code Product Type")>
    Public Property ProductCodeProductTypeId As Integer

    <DisplayName("Product Code Field Type")>
    Public Property ProductCodeFieldTypeId As Integer

End Class
