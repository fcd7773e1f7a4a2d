' Carries paging and filter values for a list of product issue packs, together with a query
' supplied separately. SetData must run before PaginatedList is read, since only SetData assigns
' the query it wraps.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Public Class ProductIssuePackIndexData

    Dim _queryableItems As IQueryable(Of ProductIssuePack)


    Public Sub SetData(ByVal queryableItems As IQueryable(Of ProductIssuePack))
        _queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList() As Torvovia.Core.Helpers.PaginatedList(Of ProductIssuePack)
        Get
            ' An unset Page is passed as 0 by GetValueOrDefault, and every read builds a new list
            ' object.
            Return New Torvovia.Core.Helpers.PaginatedList(Of ProductIssuePack)(_queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Nullable(Of Integer)
    Public Property PageSize As Integer
    ''' <summary>
    ''' These attributes supply the editor label and a checkbox template hint.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted() As Boolean
    <DisplayName("Pack")>
    Public Property PackId() As Integer
    <DisplayName("Product Issue Pallet")>
    Public Property ProductIssuePalletId() As Integer
    <DisplayName("Product Issue Line")>
    Public Property ProductIssueLineId() As Integer
    <DisplayName("Inwards Receipt Pack")>
    Public Property InwardsReceiptPackId() As Integer
End Class
