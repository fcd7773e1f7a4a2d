' Carries the state of a paged list of storage types. SetData stores a query, which must happen
' before PaginatedList is read. Each read then builds a page from that query using Page and
' PageSize.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class StorageTypeIndexData
#Region " Methods "
    Public Sub New()

    End Sub

    Public Sub SetData(ByVal queryableItems As IQueryable(Of StorageType))
        _queryableItems = queryableItems
    End Sub

#End Region

#Region " Properties "

    Private _queryableItems As IQueryable(Of StorageType)

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of StorageType)
        Get
            ' A null Page becomes 0 through GetValueOrDefault. The list is built anew on every
            ' read and not cached.
            Return New Torvovia.Core.Helpers.PaginatedList(Of StorageType)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean
#End Region

End Class
