' Holds paging and filter values for a list of labour template roles, plus the query that SetData
' supplies, which PaginatedList then pages on demand.
Imports Torvovia.Core.Helpers
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class LabourTemplateRoleIndexData

    Private _queryableItems As IQueryable(Of LabourTemplateRole)
    Public Sub SetData(queryableItems As IQueryable(Of LabourTemplateRole))
        _queryableItems = queryableItems
    End Sub

    ReadOnly Property PaginatedList As PaginatedList(Of LabourTemplateRole)
        Get
            ' A new list is built from the stored query on every read, so SetData must be called
            ' first; a Page of Nothing is passed as 0.
            Return New PaginatedList(Of LabourTemplateRole)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property
    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
    <DisplayName("Labour Template")>
    Public Property LabourTemplateId As Integer
    <DisplayName("Labour Role")>
    Public Property LabourRoleId As Integer
End Class
