' Carries filter and paging settings for a credit limit index and builds a page of results from a
' query given to SetData, which must run before PaginatedList is read.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class CreditLimitIndexData
    Private _queryableItems As IQueryable(Of CreditLimit)

    Public Sub SetData(ByVal queryableItems As IQueryable(Of CreditLimit))
        Me._queryableItems = queryableItems
    End Sub

    Public ReadOnly Property PaginatedList As PaginatedList(Of CreditLimit)
        Get
            ' A null Page is passed as 0, and each read builds a new list.
            Return New PaginatedList(Of CreditLimit)(Me._queryableItems, Me.Page.GetValueOrDefault, Me.PageSize)
        End Get
    End Property

    Public Property Page As Integer?

    Public Property PageSize As Integer

    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    <DisplayName("Customer")>
    Public Property CustomerId As Integer

    <DisplayName("Currency")>
    Public Property CurrencyId As Integer
End Class
