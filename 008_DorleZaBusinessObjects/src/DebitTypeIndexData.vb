''' <summary>
''' Holds a debit type query with paging and filter settings, and wraps them in a paginated list
''' when read, once SetData has supplied the query.
''' </summary>
Public Class DebitTypeIndexData

    Private _queryableItems As IQueryable(Of DebitType)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of DebitType))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of DebitType)
        Get
            ' A new list is built on every read, and a null Page is passed as 0.
            Return New Torvovia.Core.Helpers.PaginatedList(Of DebitType)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)

    Public Property [PageSize] As Integer

    <System.ComponentModel.DisplayName("Hide Deleted")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property [HideDeleted] As Boolean


End Class
