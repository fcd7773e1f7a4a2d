' Holds an index view's filter settings and a query of secondary export sources, and pages that
' stored query on demand.
Imports System.Linq
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CustomFileFormatSecondaryExportSourceIndexData
    Dim _queryableItems As IQueryable(Of BusinessObjects.CustomFileFormatSecondaryExportSource)
    ''' <summary>
    ''' Call this before reading PaginatedList, which pages whatever query was stored last.
    ''' </summary>
    Public Sub SetData(queryableItems As IQueryable(Of BusinessObjects.CustomFileFormatSecondaryExportSource))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of CustomFileFormatSecondaryExportSource)
        Get
            ' Each read builds a new list, and a missing Page is passed as 0 by GetValueOrDefault.
            Return New PaginatedList(Of CustomFileFormatSecondaryExportSource)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <ComponentModel.DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <ComponentModel.DisplayName("Custom File Format Export Source")>
    Public Property CustomFileFormatExportSourceId As Integer
End Class
