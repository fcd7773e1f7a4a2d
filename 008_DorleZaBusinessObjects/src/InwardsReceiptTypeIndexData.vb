' Holds an inwards receipt type query set through SetData with paging and filter values, and wraps
' the query in a paginated list whenever that list is read.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class InwardsReceiptTypeIndexData

  Private _queryableItems As IQueryable(Of InwardsReceiptType)

  Public Sub SetData(queryableItems As IQueryable(Of InwardsReceiptType))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of InwardsReceiptType)
      Get
        ' A new list is built on every read, so SetData should come first; a null Page becomes 0
        ' through GetValueOrDefault.
        Return New Torvovia.Core.Helpers.PaginatedList(Of InwardsReceiptType)(_queryableItems, Page.GetValueOrDefault, PageSize)
      End Get
  End Property

  Public Property Page As Integer?

  Public Property PageSize As Integer

  <DisplayName("Hide Deleted")> <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean

End Class
