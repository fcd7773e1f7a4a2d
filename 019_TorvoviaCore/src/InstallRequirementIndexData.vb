' Stores the page number, page size and hide-deleted choice for an InstallRequirement list, and
' pages whatever query SetData last received.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class InstallRequirementIndexData
  Private _queryableItems As System.Linq.IQueryable(Of InstallRequirement)

    Public Sub SetData(queryableItems As IQueryable(Of InstallRequirement))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Helpers.PaginatedList(Of InstallRequirement)
        Get
            ' Reading this property builds a fresh page each time; a missing Page is passed as 0.
            Return New Helpers.PaginatedList(Of InstallRequirement)(_queryableItems, Page.GetValueOrDefault(), PageSize)
        End Get
    End Property

    Public Property Page As Integer?
    Public Property PageSize As Integer
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

End Class
