' Pairs a grower code type query with paging settings and a hide-deleted flag, yielding one page
' of results on demand.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class GrowerCodeTypeIndexData
    Private _queryableItems As IQueryable(Of GrowerCodeType)

    Public Sub SetData(queryableItems As IQueryable(Of GrowerCodeType))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList() As PaginatedList(Of GrowerCodeType)
        Get
            ' Built anew on each read from the query SetData stored, so SetData must run first; a
            ' null Page passes 0.
            Return New PaginatedList(Of GrowerCodeType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
