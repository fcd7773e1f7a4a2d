' Holds paging and filter settings for a list of charge-method-to-characteristic-parent items,
' plus a query given through SetData, and builds a paginated list from them on demand; call
' SetData before reading PaginatedList.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Public Class ChargeMethodToCharacteristicParentIndexData
  Private _queryableItems As IQueryable(Of ChargeMethodToCharacteristicParent)

  Public Sub SetData(queryableItems As IQueryable(Of ChargeMethodToCharacteristicParent))
    _queryableItems = queryableItems
  End Sub

  Public ReadOnly Property PaginatedList As Torvovia.Core.Helpers.PaginatedList(Of ChargeMethodToCharacteristicParent)
    Get
      ' Each read builds a new list from the stored query, and an unset Page is passed as 0.
      Return New Torvovia.Core.Helpers.PaginatedList(Of ChargeMethodToCharacteristicParent)(_queryableItems, Page.GetValueOrDefault(), PageSize)
    End Get
  End Property

  Public Property Page As Integer?
  Public Property PageSize As Integer
  <DisplayName("Hide Deleted")>
  <UIHint("CheckBox")>
  Public Property HideDeleted As Boolean
  <DisplayName("Characteristic Parent")>
  Public Property CharacteristicParentId As Integer
  <DisplayName("Charge Method")>
  Public Property ChargeMethodId As Integer
End Class
