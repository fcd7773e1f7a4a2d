Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class PaymentStatusIndexData

    Private _queryableItems As IQueryable(Of PaymentStatus)
    Public Sub SetData(ByVal queryableItems As IQueryable(Of PaymentStatus))
        _queryableItems = queryableItems
    End Sub
    Public ReadOnly Property PaginatedList As PaginatedList(Of PaymentStatus)
        Get
            ' Builds a new list on every read, and a null Page becomes page 0. Call SetData first,
            ' or Nothing is passed as the source.
            Return New PaginatedList(Of PaymentStatus)(_queryableItems, If(Page, 0), PageSize)
        End Get
    End Property
    Public Property Page As Integer? ' Nullable, so it can be set to 0 or null by MVC, depending on the Query string value.
    Public Property PageSize As Integer ' MVC should default it to PageSize.

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Property HideDeleted As Boolean


End Class
