' Holds the state of a paged license list. SetData stores the query, and Page and PageSize choose
' the slice. Each read of PaginatedList builds a new object from these, passing a null Page as 0.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Partial Public Class ModuleLicenseIndexData
  Private _queryableItems As System.Linq.IQueryable(Of ModuleLicense)

    Public Sub SetData(queryableItems As IQueryable(Of ModuleLicense))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of ModuleLicense)
        Get
            Return New PaginatedList(Of ModuleLicense)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
