' Holds paging state and the filters for a paged AppUser list: hide deleted, user type and
' activation. SetData stores the query, and each read of PaginatedList builds a fresh page from it
' with PageSize and Page, which counts as 0 when Nothing.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class AppUserIndexData

    Private _queryableItems As IQueryable(Of AppUser)

    Public Sub SetData(queryableItems As IQueryable(Of AppUser))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of AppUser)
        Get
            Return New Torvovia.Core.Helpers.PaginatedList(Of AppUser)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")> <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Type")>
    Public Property AppUserTypeId As Integer

    <DisplayName("Activated")>
    Public Property Activated As Boolean

End Class
