' Keeps the state for a paged listing of attribute types: SetData stores a query, and each read of
' PaginatedList wraps that query with the current Page and PageSize.
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.Helpers

Public Class AttributeTypeIndexData

  Private _queryableItems As IQueryable(Of AttributeType)

  Public Sub New()

  End Sub

  Public Sub SetData(queryableItems As IQueryable(Of AttributeType))
    Me._queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As PaginatedList(Of AttributeType)
    Get
      ' A missing Page is passed as 0, and a new list is built on every read of this property.
      Return New PaginatedList(Of AttributeType)(Me._queryableItems, Me.Page.GetValueOrDefault(), Me.PageSize)
    End Get
  End Property

  Public Property Page As Integer?
  Public Property PageSize As Integer

  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean

End Class
