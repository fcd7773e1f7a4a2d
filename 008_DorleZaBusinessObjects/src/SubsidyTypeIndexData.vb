' Stores a subsidy type query set through SetData, along with page settings and a hide-deleted
' flag, and builds a paginated list from them whenever PaginatedList is read.
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers
Imports DorleZa.Models.Models

Public Class SubsidyTypeIndexData

    Private _queryableItems As IQueryable(Of SubsidyType)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of SubsidyType))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As PaginatedList(Of SubsidyType)
        Get
            ' A Page of Nothing becomes 0 through GetValueOrDefault, and a new list object is
            ' built on every read.
            Return New PaginatedList(Of SubsidyType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page() As Integer?

    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
End Class
