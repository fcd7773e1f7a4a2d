' Holds a query of data mapping record types and its paging settings; SetData must be called
' before PaginatedList is read, because each read builds a new page from the stored query.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class DataMappingRecordTypeIndexData

    Private _queryableItems As IQueryable(Of DataMappingRecordType)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of DataMappingRecordType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of DataMappingRecordType)
        Get
            ' An unset Page is passed as 0 through GetValueOrDefault.
            Return New PaginatedList(Of DataMappingRecordType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
